<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEinstSyncArtikWasserzeichen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstSyncArtikWasserzeichen))
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Me.txtWatermark_Text_Position = New System.Windows.Forms.TextBox()
        Me.FontDialog = New System.Windows.Forms.FontDialog()
        Me.txtWatermark_Text_Font = New System.Windows.Forms.TextBox()
        Me.txtWatermark_Text_Fontcolor = New System.Windows.Forms.TextBox()
        Me.NUDWatermark_Graphic_Scale = New System.Windows.Forms.NumericUpDown()
        Me.txtWatermark_Graphic_Transparency_Color = New System.Windows.Forms.TextBox()
        Me.txtWatermark_Graphic_Position = New System.Windows.Forms.TextBox()
        Me.txtWatermark_LOGONR = New System.Windows.Forms.TextBox()
        Me.chkWatermark_Graphic_Convert2Grey = New System.Windows.Forms.CheckBox()
        Me.chkWatermark_use_Graphic = New System.Windows.Forms.CheckBox()
        Me.lblWatermark_Graphic_TransparenceColor = New System.Windows.Forms.Label()
        Me.lblWatermark_Graphic_Transparence = New System.Windows.Forms.Label()
        Me.lblWatermark_Graphic_Scale = New System.Windows.Forms.Label()
        Me.ComboWatermark_Graphic_Transparency = New System.Windows.Forms.ComboBox()
        Me.PBoxWZB = New System.Windows.Forms.PictureBox()
        Me.pbWatermark_Graphic_TransparencyColor = New System.Windows.Forms.PictureBox()
        Me.CmdSchriftart = New System.Windows.Forms.Button()
        Me.GrpPosition = New System.Windows.Forms.GroupBox()
        Me.RadPosition9 = New System.Windows.Forms.RadioButton()
        Me.RadPosition2 = New System.Windows.Forms.RadioButton()
        Me.RadPosition6 = New System.Windows.Forms.RadioButton()
        Me.RadPosition1 = New System.Windows.Forms.RadioButton()
        Me.RadPosition3 = New System.Windows.Forms.RadioButton()
        Me.RadPosition4 = New System.Windows.Forms.RadioButton()
        Me.RadPosition8 = New System.Windows.Forms.RadioButton()
        Me.RadPosition5 = New System.Windows.Forms.RadioButton()
        Me.RadPosition7 = New System.Windows.Forms.RadioButton()
        Me.chkWatermark_use_Text = New System.Windows.Forms.CheckBox()
        Me.lblWatermark_Text_Transparence = New System.Windows.Forms.Label()
        Me.lblWatermark_Text = New System.Windows.Forms.Label()
        Me.ComboWatermark_Text_Transparency = New System.Windows.Forms.ComboBox()
        Me.PBOriginal = New System.Windows.Forms.PictureBox()
        Me.PBBild = New System.Windows.Forms.PictureBox()
        Me.ComboWatermark_BildNr = New System.Windows.Forms.ComboBox()
        Me.ComboWatermark_BPARTNR = New System.Windows.Forms.ComboBox()
        Me.lblPanelOben = New System.Windows.Forms.Label()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblWatermark_BPArtnr = New System.Windows.Forms.Label()
        Me.cmdVorschau = New System.Windows.Forms.Button()
        Me.CmdStandardbild = New System.Windows.Forms.Button()
        Me.grpWasserzeichenImagePosition = New System.Windows.Forms.GroupBox()
        Me.RadWZBPosition9 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition2 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition6 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition1 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition3 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition4 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition8 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition5 = New System.Windows.Forms.RadioButton()
        Me.RadWZBPosition7 = New System.Windows.Forms.RadioButton()
        Me.grpBoxBeschriftung = New System.Windows.Forms.GroupBox()
        Me.TxtWatermark_Text = New PureComponents.EntrySet.Controls.EditBox()
        Me.grpBoxGrafik = New System.Windows.Forms.GroupBox()
        Me.RadWZBMandLogo3 = New System.Windows.Forms.RadioButton()
        Me.RadWZBMandLogo2 = New System.Windows.Forms.RadioButton()
        Me.RadWZBMandLogo1 = New System.Windows.Forms.RadioButton()
        Me.cmdBildLaden = New System.Windows.Forms.Button()
        CType(Me.NUDWatermark_Graphic_Scale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBoxWZB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbWatermark_Graphic_TransparencyColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpPosition.SuspendLayout()
        CType(Me.PBOriginal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBBild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        Me.grpWasserzeichenImagePosition.SuspendLayout()
        Me.grpBoxBeschriftung.SuspendLayout()
        CType(Me.TxtWatermark_Text, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxGrafik.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtWatermark_Text_Position
        '
        Me.txtWatermark_Text_Position.BackColor = System.Drawing.Color.Red
        Me.txtWatermark_Text_Position.Location = New System.Drawing.Point(307, 16)
        Me.txtWatermark_Text_Position.Name = "txtWatermark_Text_Position"
        Me.txtWatermark_Text_Position.Size = New System.Drawing.Size(28, 20)
        Me.txtWatermark_Text_Position.TabIndex = 18
        '
        'FontDialog
        '
        '
        'txtWatermark_Text_Font
        '
        Me.txtWatermark_Text_Font.BackColor = System.Drawing.Color.Red
        Me.txtWatermark_Text_Font.Location = New System.Drawing.Point(379, 16)
        Me.txtWatermark_Text_Font.Name = "txtWatermark_Text_Font"
        Me.txtWatermark_Text_Font.Size = New System.Drawing.Size(96, 20)
        Me.txtWatermark_Text_Font.TabIndex = 21
        '
        'txtWatermark_Text_Fontcolor
        '
        Me.txtWatermark_Text_Fontcolor.BackColor = System.Drawing.Color.Red
        Me.txtWatermark_Text_Fontcolor.Location = New System.Drawing.Point(341, 16)
        Me.txtWatermark_Text_Fontcolor.Name = "txtWatermark_Text_Fontcolor"
        Me.txtWatermark_Text_Fontcolor.Size = New System.Drawing.Size(32, 20)
        Me.txtWatermark_Text_Fontcolor.TabIndex = 22
        '
        'NUDWatermark_Graphic_Scale
        '
        Me.NUDWatermark_Graphic_Scale.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUDWatermark_Graphic_Scale.Location = New System.Drawing.Point(371, 68)
        Me.NUDWatermark_Graphic_Scale.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDWatermark_Graphic_Scale.Name = "NUDWatermark_Graphic_Scale"
        Me.NUDWatermark_Graphic_Scale.Size = New System.Drawing.Size(69, 20)
        Me.NUDWatermark_Graphic_Scale.TabIndex = 7
        Me.NUDWatermark_Graphic_Scale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDWatermark_Graphic_Scale.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'txtWatermark_Graphic_Transparency_Color
        '
        Me.txtWatermark_Graphic_Transparency_Color.AcceptsReturn = True
        Me.txtWatermark_Graphic_Transparency_Color.BackColor = System.Drawing.Color.Red
        Me.txtWatermark_Graphic_Transparency_Color.Location = New System.Drawing.Point(106, 92)
        Me.txtWatermark_Graphic_Transparency_Color.Name = "txtWatermark_Graphic_Transparency_Color"
        Me.txtWatermark_Graphic_Transparency_Color.Size = New System.Drawing.Size(42, 20)
        Me.txtWatermark_Graphic_Transparency_Color.TabIndex = 7
        '
        'txtWatermark_Graphic_Position
        '
        Me.txtWatermark_Graphic_Position.BackColor = System.Drawing.Color.Red
        Me.txtWatermark_Graphic_Position.Location = New System.Drawing.Point(303, 16)
        Me.txtWatermark_Graphic_Position.Name = "txtWatermark_Graphic_Position"
        Me.txtWatermark_Graphic_Position.Size = New System.Drawing.Size(36, 20)
        Me.txtWatermark_Graphic_Position.TabIndex = 33
        '
        'txtWatermark_LOGONR
        '
        Me.txtWatermark_LOGONR.BackColor = System.Drawing.Color.Red
        Me.txtWatermark_LOGONR.Location = New System.Drawing.Point(26, 92)
        Me.txtWatermark_LOGONR.Name = "txtWatermark_LOGONR"
        Me.txtWatermark_LOGONR.Size = New System.Drawing.Size(45, 20)
        Me.txtWatermark_LOGONR.TabIndex = 6
        '
        'chkWatermark_Graphic_Convert2Grey
        '
        Me.chkWatermark_Graphic_Convert2Grey.AutoSize = True
        Me.chkWatermark_Graphic_Convert2Grey.Location = New System.Drawing.Point(9, 68)
        Me.chkWatermark_Graphic_Convert2Grey.Name = "chkWatermark_Graphic_Convert2Grey"
        Me.chkWatermark_Graphic_Convert2Grey.Size = New System.Drawing.Size(151, 17)
        Me.chkWatermark_Graphic_Convert2Grey.TabIndex = 5
        Me.chkWatermark_Graphic_Convert2Grey.Text = "in Graustufen konvertieren"
        Me.chkWatermark_Graphic_Convert2Grey.UseVisualStyleBackColor = True
        '
        'chkWatermark_use_Graphic
        '
        Me.chkWatermark_use_Graphic.AutoSize = True
        Me.chkWatermark_use_Graphic.Location = New System.Drawing.Point(9, 19)
        Me.chkWatermark_use_Graphic.Name = "chkWatermark_use_Graphic"
        Me.chkWatermark_use_Graphic.Size = New System.Drawing.Size(230, 17)
        Me.chkWatermark_use_Graphic.TabIndex = 0
        Me.chkWatermark_use_Graphic.Text = "Grafik Wasserzeichen für Bilder verwenden"
        Me.chkWatermark_use_Graphic.UseVisualStyleBackColor = True
        '
        'lblWatermark_Graphic_TransparenceColor
        '
        Me.lblWatermark_Graphic_TransparenceColor.AutoSize = True
        Me.lblWatermark_Graphic_TransparenceColor.Location = New System.Drawing.Point(270, 106)
        Me.lblWatermark_Graphic_TransparenceColor.Name = "lblWatermark_Graphic_TransparenceColor"
        Me.lblWatermark_Graphic_TransparenceColor.Size = New System.Drawing.Size(90, 13)
        Me.lblWatermark_Graphic_TransparenceColor.TabIndex = 176
        Me.lblWatermark_Graphic_TransparenceColor.Text = "Transparenzfarbe"
        '
        'lblWatermark_Graphic_Transparence
        '
        Me.lblWatermark_Graphic_Transparence.AutoSize = True
        Me.lblWatermark_Graphic_Transparence.Location = New System.Drawing.Point(374, 13)
        Me.lblWatermark_Graphic_Transparence.Name = "lblWatermark_Graphic_Transparence"
        Me.lblWatermark_Graphic_Transparence.Size = New System.Drawing.Size(66, 13)
        Me.lblWatermark_Graphic_Transparence.TabIndex = 176
        Me.lblWatermark_Graphic_Transparence.Text = "Transparenz"
        '
        'lblWatermark_Graphic_Scale
        '
        Me.lblWatermark_Graphic_Scale.AutoSize = True
        Me.lblWatermark_Graphic_Scale.Location = New System.Drawing.Point(190, 75)
        Me.lblWatermark_Graphic_Scale.Name = "lblWatermark_Graphic_Scale"
        Me.lblWatermark_Graphic_Scale.Size = New System.Drawing.Size(175, 13)
        Me.lblWatermark_Graphic_Scale.TabIndex = 6
        Me.lblWatermark_Graphic_Scale.Text = "Skalierung, max x% vom Originalbild"
        '
        'ComboWatermark_Graphic_Transparency
        '
        Me.ComboWatermark_Graphic_Transparency.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboWatermark_Graphic_Transparency.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboWatermark_Graphic_Transparency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboWatermark_Graphic_Transparency.FormattingEnabled = True
        Me.ComboWatermark_Graphic_Transparency.Items.AddRange(New Object() {"100%", "75%", "50%", "25%", "10%"})
        Me.ComboWatermark_Graphic_Transparency.Location = New System.Drawing.Point(371, 34)
        Me.ComboWatermark_Graphic_Transparency.Name = "ComboWatermark_Graphic_Transparency"
        Me.ComboWatermark_Graphic_Transparency.Size = New System.Drawing.Size(69, 21)
        Me.ComboWatermark_Graphic_Transparency.TabIndex = 4
        '
        'PBoxWZB
        '
        Me.PBoxWZB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxWZB.Location = New System.Drawing.Point(448, 18)
        Me.PBoxWZB.Name = "PBoxWZB"
        Me.PBoxWZB.Size = New System.Drawing.Size(123, 101)
        Me.PBoxWZB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxWZB.TabIndex = 27
        Me.PBoxWZB.TabStop = False
        '
        'pbWatermark_Graphic_TransparencyColor
        '
        Me.pbWatermark_Graphic_TransparencyColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbWatermark_Graphic_TransparencyColor.Location = New System.Drawing.Point(371, 100)
        Me.pbWatermark_Graphic_TransparencyColor.Name = "pbWatermark_Graphic_TransparencyColor"
        Me.pbWatermark_Graphic_TransparencyColor.Size = New System.Drawing.Size(69, 19)
        Me.pbWatermark_Graphic_TransparencyColor.TabIndex = 38
        Me.pbWatermark_Graphic_TransparencyColor.TabStop = False
        '
        'CmdSchriftart
        '
        Me.CmdSchriftart.Location = New System.Drawing.Point(423, 69)
        Me.CmdSchriftart.Name = "CmdSchriftart"
        Me.CmdSchriftart.Size = New System.Drawing.Size(54, 20)
        Me.CmdSchriftart.TabIndex = 2
        Me.CmdSchriftart.Text = "Schrift"
        Me.CmdSchriftart.UseVisualStyleBackColor = True
        '
        'GrpPosition
        '
        Me.GrpPosition.Controls.Add(Me.RadPosition9)
        Me.GrpPosition.Controls.Add(Me.RadPosition2)
        Me.GrpPosition.Controls.Add(Me.RadPosition6)
        Me.GrpPosition.Controls.Add(Me.RadPosition1)
        Me.GrpPosition.Controls.Add(Me.RadPosition3)
        Me.GrpPosition.Controls.Add(Me.RadPosition4)
        Me.GrpPosition.Controls.Add(Me.RadPosition8)
        Me.GrpPosition.Controls.Add(Me.RadPosition5)
        Me.GrpPosition.Controls.Add(Me.RadPosition7)
        Me.GrpPosition.Location = New System.Drawing.Point(580, 19)
        Me.GrpPosition.Name = "GrpPosition"
        Me.GrpPosition.Size = New System.Drawing.Size(81, 88)
        Me.GrpPosition.TabIndex = 178
        Me.GrpPosition.TabStop = False
        Me.GrpPosition.Text = "Position"
        '
        'RadPosition9
        '
        Me.RadPosition9.AutoSize = True
        Me.RadPosition9.Location = New System.Drawing.Point(55, 56)
        Me.RadPosition9.Name = "RadPosition9"
        Me.RadPosition9.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition9.TabIndex = 7
        Me.RadPosition9.TabStop = True
        Me.RadPosition9.UseVisualStyleBackColor = True
        '
        'RadPosition2
        '
        Me.RadPosition2.AutoSize = True
        Me.RadPosition2.Location = New System.Drawing.Point(35, 19)
        Me.RadPosition2.Name = "RadPosition2"
        Me.RadPosition2.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition2.TabIndex = 2
        Me.RadPosition2.TabStop = True
        Me.RadPosition2.UseVisualStyleBackColor = True
        '
        'RadPosition6
        '
        Me.RadPosition6.AutoSize = True
        Me.RadPosition6.Location = New System.Drawing.Point(55, 38)
        Me.RadPosition6.Name = "RadPosition6"
        Me.RadPosition6.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition6.TabIndex = 4
        Me.RadPosition6.TabStop = True
        Me.RadPosition6.UseVisualStyleBackColor = True
        '
        'RadPosition1
        '
        Me.RadPosition1.AutoSize = True
        Me.RadPosition1.Location = New System.Drawing.Point(15, 19)
        Me.RadPosition1.Name = "RadPosition1"
        Me.RadPosition1.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition1.TabIndex = 0
        Me.RadPosition1.TabStop = True
        Me.RadPosition1.UseVisualStyleBackColor = True
        '
        'RadPosition3
        '
        Me.RadPosition3.AutoSize = True
        Me.RadPosition3.Location = New System.Drawing.Point(55, 19)
        Me.RadPosition3.Name = "RadPosition3"
        Me.RadPosition3.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition3.TabIndex = 179
        Me.RadPosition3.TabStop = True
        Me.RadPosition3.UseVisualStyleBackColor = True
        '
        'RadPosition4
        '
        Me.RadPosition4.AutoSize = True
        Me.RadPosition4.Location = New System.Drawing.Point(15, 38)
        Me.RadPosition4.Name = "RadPosition4"
        Me.RadPosition4.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition4.TabIndex = 3
        Me.RadPosition4.TabStop = True
        Me.RadPosition4.UseVisualStyleBackColor = True
        '
        'RadPosition8
        '
        Me.RadPosition8.AutoSize = True
        Me.RadPosition8.Location = New System.Drawing.Point(35, 56)
        Me.RadPosition8.Name = "RadPosition8"
        Me.RadPosition8.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition8.TabIndex = 6
        Me.RadPosition8.TabStop = True
        Me.RadPosition8.UseVisualStyleBackColor = True
        '
        'RadPosition5
        '
        Me.RadPosition5.AutoSize = True
        Me.RadPosition5.Location = New System.Drawing.Point(35, 38)
        Me.RadPosition5.Name = "RadPosition5"
        Me.RadPosition5.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition5.TabIndex = 179
        Me.RadPosition5.TabStop = True
        Me.RadPosition5.UseVisualStyleBackColor = True
        '
        'RadPosition7
        '
        Me.RadPosition7.AutoSize = True
        Me.RadPosition7.Location = New System.Drawing.Point(15, 56)
        Me.RadPosition7.Name = "RadPosition7"
        Me.RadPosition7.Size = New System.Drawing.Size(14, 13)
        Me.RadPosition7.TabIndex = 5
        Me.RadPosition7.TabStop = True
        Me.RadPosition7.UseVisualStyleBackColor = True
        '
        'chkWatermark_use_Text
        '
        Me.chkWatermark_use_Text.AutoSize = True
        Me.chkWatermark_use_Text.Location = New System.Drawing.Point(6, 19)
        Me.chkWatermark_use_Text.Name = "chkWatermark_use_Text"
        Me.chkWatermark_use_Text.Size = New System.Drawing.Size(261, 17)
        Me.chkWatermark_use_Text.TabIndex = 0
        Me.chkWatermark_use_Text.Text = "Beschriftung Wasserzeichen für Bilder verwenden"
        Me.chkWatermark_use_Text.UseVisualStyleBackColor = True
        '
        'lblWatermark_Text_Transparence
        '
        Me.lblWatermark_Text_Transparence.AutoSize = True
        Me.lblWatermark_Text_Transparence.Location = New System.Drawing.Point(494, 49)
        Me.lblWatermark_Text_Transparence.Name = "lblWatermark_Text_Transparence"
        Me.lblWatermark_Text_Transparence.Size = New System.Drawing.Size(66, 13)
        Me.lblWatermark_Text_Transparence.TabIndex = 176
        Me.lblWatermark_Text_Transparence.Text = "Transparenz"
        '
        'lblWatermark_Text
        '
        Me.lblWatermark_Text.AutoSize = True
        Me.lblWatermark_Text.Location = New System.Drawing.Point(6, 48)
        Me.lblWatermark_Text.Name = "lblWatermark_Text"
        Me.lblWatermark_Text.Size = New System.Drawing.Size(142, 13)
        Me.lblWatermark_Text.TabIndex = 39
        Me.lblWatermark_Text.Text = "Wasserzeichen Beschriftung"
        '
        'ComboWatermark_Text_Transparency
        '
        Me.ComboWatermark_Text_Transparency.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboWatermark_Text_Transparency.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboWatermark_Text_Transparency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboWatermark_Text_Transparency.FormattingEnabled = True
        Me.ComboWatermark_Text_Transparency.Items.AddRange(New Object() {"100%", "75%", "50%", "25%", "10%"})
        Me.ComboWatermark_Text_Transparency.Location = New System.Drawing.Point(492, 69)
        Me.ComboWatermark_Text_Transparency.Name = "ComboWatermark_Text_Transparency"
        Me.ComboWatermark_Text_Transparency.Size = New System.Drawing.Size(69, 21)
        Me.ComboWatermark_Text_Transparency.TabIndex = 3
        '
        'PBOriginal
        '
        Me.PBOriginal.BackColor = System.Drawing.Color.Transparent
        Me.PBOriginal.InitialImage = CType(resources.GetObject("PBOriginal.InitialImage"), System.Drawing.Image)
        Me.PBOriginal.Location = New System.Drawing.Point(12, 352)
        Me.PBOriginal.Name = "PBOriginal"
        Me.PBOriginal.Size = New System.Drawing.Size(304, 119)
        Me.PBOriginal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBOriginal.TabIndex = 25
        Me.PBOriginal.TabStop = False
        '
        'PBBild
        '
        Me.PBBild.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBBild.BackColor = System.Drawing.Color.Transparent
        Me.PBBild.InitialImage = CType(resources.GetObject("PBBild.InitialImage"), System.Drawing.Image)
        Me.PBBild.Location = New System.Drawing.Point(330, 352)
        Me.PBBild.Name = "PBBild"
        Me.PBBild.Size = New System.Drawing.Size(690, 187)
        Me.PBBild.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBBild.TabIndex = 5
        Me.PBBild.TabStop = False
        '
        'ComboWatermark_BildNr
        '
        Me.ComboWatermark_BildNr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboWatermark_BildNr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboWatermark_BildNr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboWatermark_BildNr.FormattingEnabled = True
        Me.ComboWatermark_BildNr.Location = New System.Drawing.Point(528, 322)
        Me.ComboWatermark_BildNr.Name = "ComboWatermark_BildNr"
        Me.ComboWatermark_BildNr.Size = New System.Drawing.Size(99, 21)
        Me.ComboWatermark_BildNr.TabIndex = 5
        Me.ComboWatermark_BildNr.Tag = "INDIREKT"
        '
        'ComboWatermark_BPARTNR
        '
        Me.ComboWatermark_BPARTNR.FormattingEnabled = True
        Me.ComboWatermark_BPARTNR.Location = New System.Drawing.Point(383, 322)
        Me.ComboWatermark_BPARTNR.Name = "ComboWatermark_BPARTNR"
        Me.ComboWatermark_BPARTNR.Size = New System.Drawing.Size(107, 21)
        Me.ComboWatermark_BPARTNR.TabIndex = 3
        Me.ComboWatermark_BPARTNR.Tag = "INDIREKT"
        '
        'lblPanelOben
        '
        Me.lblPanelOben.AutoSize = True
        Me.lblPanelOben.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPanelOben.ForeColor = System.Drawing.Color.White
        Me.lblPanelOben.Location = New System.Drawing.Point(12, 9)
        Me.lblPanelOben.Name = "lblPanelOben"
        Me.lblPanelOben.Size = New System.Drawing.Size(196, 24)
        Me.lblPanelOben.TabIndex = 0
        Me.lblPanelOben.Text = "Artikel Wasserzeichen"
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblPanelOben)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(1029, 41)
        Me.PanelOben.TabIndex = 174
        '
        'lblWatermark_BPArtnr
        '
        Me.lblWatermark_BPArtnr.AutoSize = True
        Me.lblWatermark_BPArtnr.Location = New System.Drawing.Point(232, 326)
        Me.lblWatermark_BPArtnr.Name = "lblWatermark_BPArtnr"
        Me.lblWatermark_BPArtnr.Size = New System.Drawing.Size(145, 13)
        Me.lblWatermark_BPArtnr.TabIndex = 175
        Me.lblWatermark_BPArtnr.Text = "Bild von Artikel laden - ArtNr: "
        '
        'cmdVorschau
        '
        Me.cmdVorschau.Location = New System.Drawing.Point(12, 321)
        Me.cmdVorschau.Name = "cmdVorschau"
        Me.cmdVorschau.Size = New System.Drawing.Size(97, 26)
        Me.cmdVorschau.TabIndex = 1
        Me.cmdVorschau.Text = "Vorschau"
        Me.cmdVorschau.UseVisualStyleBackColor = True
        '
        'CmdStandardbild
        '
        Me.CmdStandardbild.Location = New System.Drawing.Point(118, 321)
        Me.CmdStandardbild.Name = "CmdStandardbild"
        Me.CmdStandardbild.Size = New System.Drawing.Size(97, 25)
        Me.CmdStandardbild.TabIndex = 2
        Me.CmdStandardbild.Text = "Standardbild"
        Me.CmdStandardbild.UseVisualStyleBackColor = True
        '
        'grpWasserzeichenImagePosition
        '
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition9)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition2)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition6)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition1)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition3)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition4)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition8)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition5)
        Me.grpWasserzeichenImagePosition.Controls.Add(Me.RadWZBPosition7)
        Me.grpWasserzeichenImagePosition.Location = New System.Drawing.Point(592, 191)
        Me.grpWasserzeichenImagePosition.Name = "grpWasserzeichenImagePosition"
        Me.grpWasserzeichenImagePosition.Size = New System.Drawing.Size(81, 88)
        Me.grpWasserzeichenImagePosition.TabIndex = 178
        Me.grpWasserzeichenImagePosition.TabStop = False
        Me.grpWasserzeichenImagePosition.Text = "Position"
        '
        'RadWZBPosition9
        '
        Me.RadWZBPosition9.AutoSize = True
        Me.RadWZBPosition9.Location = New System.Drawing.Point(55, 56)
        Me.RadWZBPosition9.Name = "RadWZBPosition9"
        Me.RadWZBPosition9.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition9.TabIndex = 7
        Me.RadWZBPosition9.TabStop = True
        Me.RadWZBPosition9.UseVisualStyleBackColor = True
        '
        'RadWZBPosition2
        '
        Me.RadWZBPosition2.AutoSize = True
        Me.RadWZBPosition2.Location = New System.Drawing.Point(35, 19)
        Me.RadWZBPosition2.Name = "RadWZBPosition2"
        Me.RadWZBPosition2.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition2.TabIndex = 1
        Me.RadWZBPosition2.TabStop = True
        Me.RadWZBPosition2.UseVisualStyleBackColor = True
        '
        'RadWZBPosition6
        '
        Me.RadWZBPosition6.AutoSize = True
        Me.RadWZBPosition6.Location = New System.Drawing.Point(55, 38)
        Me.RadWZBPosition6.Name = "RadWZBPosition6"
        Me.RadWZBPosition6.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition6.TabIndex = 4
        Me.RadWZBPosition6.TabStop = True
        Me.RadWZBPosition6.UseVisualStyleBackColor = True
        '
        'RadWZBPosition1
        '
        Me.RadWZBPosition1.AutoSize = True
        Me.RadWZBPosition1.Location = New System.Drawing.Point(15, 19)
        Me.RadWZBPosition1.Name = "RadWZBPosition1"
        Me.RadWZBPosition1.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition1.TabIndex = 0
        Me.RadWZBPosition1.TabStop = True
        Me.RadWZBPosition1.UseVisualStyleBackColor = True
        '
        'RadWZBPosition3
        '
        Me.RadWZBPosition3.AutoSize = True
        Me.RadWZBPosition3.Location = New System.Drawing.Point(55, 19)
        Me.RadWZBPosition3.Name = "RadWZBPosition3"
        Me.RadWZBPosition3.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition3.TabIndex = 2
        Me.RadWZBPosition3.TabStop = True
        Me.RadWZBPosition3.UseVisualStyleBackColor = True
        '
        'RadWZBPosition4
        '
        Me.RadWZBPosition4.AutoSize = True
        Me.RadWZBPosition4.Location = New System.Drawing.Point(15, 38)
        Me.RadWZBPosition4.Name = "RadWZBPosition4"
        Me.RadWZBPosition4.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition4.TabIndex = 3
        Me.RadWZBPosition4.TabStop = True
        Me.RadWZBPosition4.UseVisualStyleBackColor = True
        '
        'RadWZBPosition8
        '
        Me.RadWZBPosition8.AutoSize = True
        Me.RadWZBPosition8.Location = New System.Drawing.Point(35, 56)
        Me.RadWZBPosition8.Name = "RadWZBPosition8"
        Me.RadWZBPosition8.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition8.TabIndex = 6
        Me.RadWZBPosition8.TabStop = True
        Me.RadWZBPosition8.UseVisualStyleBackColor = True
        '
        'RadWZBPosition5
        '
        Me.RadWZBPosition5.AutoSize = True
        Me.RadWZBPosition5.Location = New System.Drawing.Point(35, 38)
        Me.RadWZBPosition5.Name = "RadWZBPosition5"
        Me.RadWZBPosition5.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition5.TabIndex = 179
        Me.RadWZBPosition5.TabStop = True
        Me.RadWZBPosition5.UseVisualStyleBackColor = True
        '
        'RadWZBPosition7
        '
        Me.RadWZBPosition7.AutoSize = True
        Me.RadWZBPosition7.Location = New System.Drawing.Point(15, 56)
        Me.RadWZBPosition7.Name = "RadWZBPosition7"
        Me.RadWZBPosition7.Size = New System.Drawing.Size(14, 13)
        Me.RadWZBPosition7.TabIndex = 5
        Me.RadWZBPosition7.TabStop = True
        Me.RadWZBPosition7.UseVisualStyleBackColor = True
        '
        'grpBoxBeschriftung
        '
        Me.grpBoxBeschriftung.Controls.Add(Me.TxtWatermark_Text)
        Me.grpBoxBeschriftung.Controls.Add(Me.GrpPosition)
        Me.grpBoxBeschriftung.Controls.Add(Me.CmdSchriftart)
        Me.grpBoxBeschriftung.Controls.Add(Me.chkWatermark_use_Text)
        Me.grpBoxBeschriftung.Controls.Add(Me.txtWatermark_Text_Font)
        Me.grpBoxBeschriftung.Controls.Add(Me.lblWatermark_Text_Transparence)
        Me.grpBoxBeschriftung.Controls.Add(Me.txtWatermark_Text_Position)
        Me.grpBoxBeschriftung.Controls.Add(Me.lblWatermark_Text)
        Me.grpBoxBeschriftung.Controls.Add(Me.txtWatermark_Text_Fontcolor)
        Me.grpBoxBeschriftung.Controls.Add(Me.ComboWatermark_Text_Transparency)
        Me.grpBoxBeschriftung.Location = New System.Drawing.Point(12, 47)
        Me.grpBoxBeschriftung.Name = "grpBoxBeschriftung"
        Me.grpBoxBeschriftung.Size = New System.Drawing.Size(667, 114)
        Me.grpBoxBeschriftung.TabIndex = 179
        Me.grpBoxBeschriftung.TabStop = False
        Me.grpBoxBeschriftung.Text = "Beschriftung"
        '
        'TxtWatermark_Text
        '
        Me.TxtWatermark_Text.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TxtWatermark_Text.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TxtWatermark_Text.Description = Nothing
        Me.TxtWatermark_Text.HintText = ""
        MarkStyle1.BackColor = System.Drawing.Color.Transparent
        MarkStyle1.ForeColor = System.Drawing.Color.Black
        Me.TxtWatermark_Text.LeftMark.Style = MarkStyle1
        Me.TxtWatermark_Text.Location = New System.Drawing.Point(6, 69)
        Me.TxtWatermark_Text.Name = "TxtWatermark_Text"
        MarkStyle2.BackColor = System.Drawing.Color.Transparent
        MarkStyle2.ForeColor = System.Drawing.Color.Black
        Me.TxtWatermark_Text.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.TxtWatermark_Text.ScreenTip = ScreenTip1
        Me.TxtWatermark_Text.Size = New System.Drawing.Size(411, 20)
        Me.TxtWatermark_Text.StickyLabel = StickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.TxtWatermark_Text.Style = EditBoxStyle1
        Me.TxtWatermark_Text.TabIndex = 179
        '
        'grpBoxGrafik
        '
        Me.grpBoxGrafik.Controls.Add(Me.RadWZBMandLogo3)
        Me.grpBoxGrafik.Controls.Add(Me.RadWZBMandLogo2)
        Me.grpBoxGrafik.Controls.Add(Me.chkWatermark_Graphic_Convert2Grey)
        Me.grpBoxGrafik.Controls.Add(Me.RadWZBMandLogo1)
        Me.grpBoxGrafik.Controls.Add(Me.lblWatermark_Graphic_TransparenceColor)
        Me.grpBoxGrafik.Controls.Add(Me.chkWatermark_use_Graphic)
        Me.grpBoxGrafik.Controls.Add(Me.lblWatermark_Graphic_Transparence)
        Me.grpBoxGrafik.Controls.Add(Me.txtWatermark_Graphic_Position)
        Me.grpBoxGrafik.Controls.Add(Me.lblWatermark_Graphic_Scale)
        Me.grpBoxGrafik.Controls.Add(Me.NUDWatermark_Graphic_Scale)
        Me.grpBoxGrafik.Controls.Add(Me.ComboWatermark_Graphic_Transparency)
        Me.grpBoxGrafik.Controls.Add(Me.pbWatermark_Graphic_TransparencyColor)
        Me.grpBoxGrafik.Controls.Add(Me.txtWatermark_Graphic_Transparency_Color)
        Me.grpBoxGrafik.Controls.Add(Me.PBoxWZB)
        Me.grpBoxGrafik.Controls.Add(Me.txtWatermark_LOGONR)
        Me.grpBoxGrafik.Location = New System.Drawing.Point(11, 167)
        Me.grpBoxGrafik.Name = "grpBoxGrafik"
        Me.grpBoxGrafik.Size = New System.Drawing.Size(575, 135)
        Me.grpBoxGrafik.TabIndex = 0
        Me.grpBoxGrafik.TabStop = False
        Me.grpBoxGrafik.Text = "Grafik"
        '
        'RadWZBMandLogo3
        '
        Me.RadWZBMandLogo3.AutoSize = True
        Me.RadWZBMandLogo3.Location = New System.Drawing.Point(232, 42)
        Me.RadWZBMandLogo3.Name = "RadWZBMandLogo3"
        Me.RadWZBMandLogo3.Size = New System.Drawing.Size(103, 17)
        Me.RadWZBMandLogo3.TabIndex = 3
        Me.RadWZBMandLogo3.TabStop = True
        Me.RadWZBMandLogo3.Text = "Mandant Logo 3"
        Me.RadWZBMandLogo3.UseVisualStyleBackColor = True
        '
        'RadWZBMandLogo2
        '
        Me.RadWZBMandLogo2.AutoSize = True
        Me.RadWZBMandLogo2.Location = New System.Drawing.Point(119, 42)
        Me.RadWZBMandLogo2.Name = "RadWZBMandLogo2"
        Me.RadWZBMandLogo2.Size = New System.Drawing.Size(103, 17)
        Me.RadWZBMandLogo2.TabIndex = 2
        Me.RadWZBMandLogo2.TabStop = True
        Me.RadWZBMandLogo2.Text = "Mandant Logo 2"
        Me.RadWZBMandLogo2.UseVisualStyleBackColor = True
        '
        'RadWZBMandLogo1
        '
        Me.RadWZBMandLogo1.AutoSize = True
        Me.RadWZBMandLogo1.Location = New System.Drawing.Point(9, 42)
        Me.RadWZBMandLogo1.Name = "RadWZBMandLogo1"
        Me.RadWZBMandLogo1.Size = New System.Drawing.Size(103, 17)
        Me.RadWZBMandLogo1.TabIndex = 1
        Me.RadWZBMandLogo1.TabStop = True
        Me.RadWZBMandLogo1.Text = "Mandant Logo 1"
        Me.RadWZBMandLogo1.UseVisualStyleBackColor = True
        '
        'cmdBildLaden
        '
        Me.cmdBildLaden.Image = My.Resources.Resources.image
        Me.cmdBildLaden.Location = New System.Drawing.Point(496, 322)
        Me.cmdBildLaden.Name = "cmdBildLaden"
        Me.cmdBildLaden.Size = New System.Drawing.Size(26, 21)
        Me.cmdBildLaden.TabIndex = 4
        Me.cmdBildLaden.UseVisualStyleBackColor = True
        '
        'FrmEinstSyncArtikWasserzeichen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(1029, 624)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdBildLaden)
        Me.Controls.Add(Me.grpBoxGrafik)
        Me.Controls.Add(Me.grpBoxBeschriftung)
        Me.Controls.Add(Me.grpWasserzeichenImagePosition)
        Me.Controls.Add(Me.CmdStandardbild)
        Me.Controls.Add(Me.cmdVorschau)
        Me.Controls.Add(Me.lblWatermark_BPArtnr)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.ComboWatermark_BPARTNR)
        Me.Controls.Add(Me.ComboWatermark_BildNr)
        Me.Controls.Add(Me.PBOriginal)
        Me.Controls.Add(Me.PBBild)
        Me.MinimumSize = New System.Drawing.Size(598, 418)
        Me.Name = "FrmEinstSyncArtikWasserzeichen"
        Me.Text = "Wasserzeichen für Bilder"
        CType(Me.NUDWatermark_Graphic_Scale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBoxWZB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbWatermark_Graphic_TransparencyColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpPosition.ResumeLayout(False)
        Me.GrpPosition.PerformLayout()
        CType(Me.PBOriginal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBBild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.grpWasserzeichenImagePosition.ResumeLayout(False)
        Me.grpWasserzeichenImagePosition.PerformLayout()
        Me.grpBoxBeschriftung.ResumeLayout(False)
        Me.grpBoxBeschriftung.PerformLayout()
        CType(Me.TxtWatermark_Text, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxGrafik.ResumeLayout(False)
        Me.grpBoxGrafik.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBBild As PictureBox
    Friend WithEvents txtWatermark_Text_Position As TextBox
    Friend WithEvents FontDialog As FontDialog
    Friend WithEvents txtWatermark_Text_Font As TextBox
    Friend WithEvents txtWatermark_Text_Fontcolor As TextBox
    Friend WithEvents PBoxWZB As PictureBox
    Friend WithEvents txtWatermark_LOGONR As TextBox
    Friend WithEvents txtWatermark_Graphic_Position As TextBox
    Friend WithEvents txtWatermark_Graphic_Transparency_Color As TextBox
    Friend WithEvents PBOriginal As PictureBox
    Friend WithEvents pbWatermark_Graphic_TransparencyColor As PictureBox
    Friend WithEvents NUDWatermark_Graphic_Scale As NumericUpDown
    Friend WithEvents ComboWatermark_Text_Transparency As ComboBox
    Friend WithEvents ComboWatermark_Graphic_Transparency As ComboBox
    Friend WithEvents ComboWatermark_BildNr As ComboBox
    Friend WithEvents ComboWatermark_BPARTNR As ComboBox
    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblPanelOben As Label
    Friend WithEvents CmdStandardbild As Button
    Friend WithEvents cmdVorschau As Button
    Friend WithEvents lblWatermark_BPArtnr As Label
    Friend WithEvents chkWatermark_use_Text As CheckBox
    Friend WithEvents lblWatermark_Text_Transparence As Label
    Friend WithEvents lblWatermark_Text As Label
    Friend WithEvents chkWatermark_Graphic_Convert2Grey As CheckBox
    Friend WithEvents chkWatermark_use_Graphic As CheckBox
    Friend WithEvents lblWatermark_Graphic_TransparenceColor As Label
    Friend WithEvents lblWatermark_Graphic_Transparence As Label
    Friend WithEvents lblWatermark_Graphic_Scale As Label
    Friend WithEvents GrpPosition As GroupBox
    Friend WithEvents RadPosition9 As RadioButton
    Friend WithEvents RadPosition2 As RadioButton
    Friend WithEvents RadPosition6 As RadioButton
    Friend WithEvents RadPosition1 As RadioButton
    Friend WithEvents RadPosition3 As RadioButton
    Friend WithEvents RadPosition4 As RadioButton
    Friend WithEvents RadPosition8 As RadioButton
    Friend WithEvents RadPosition5 As RadioButton
    Friend WithEvents RadPosition7 As RadioButton
    Friend WithEvents grpWasserzeichenImagePosition As GroupBox
    Friend WithEvents RadWZBPosition9 As RadioButton
    Friend WithEvents RadWZBPosition2 As RadioButton
    Friend WithEvents RadWZBPosition6 As RadioButton
    Friend WithEvents RadWZBPosition1 As RadioButton
    Friend WithEvents RadWZBPosition3 As RadioButton
    Friend WithEvents RadWZBPosition4 As RadioButton
    Friend WithEvents RadWZBPosition8 As RadioButton
    Friend WithEvents RadWZBPosition5 As RadioButton
    Friend WithEvents RadWZBPosition7 As RadioButton
    Friend WithEvents CmdSchriftart As Button
    Friend WithEvents grpBoxBeschriftung As GroupBox
    Friend WithEvents grpBoxGrafik As GroupBox
    Friend WithEvents RadWZBMandLogo3 As RadioButton
    Friend WithEvents RadWZBMandLogo2 As RadioButton
    Friend WithEvents RadWZBMandLogo1 As RadioButton
    Friend WithEvents cmdBildLaden As Button
    Friend WithEvents TxtWatermark_Text As PureComponents.EntrySet.Controls.EditBox
End Class
