<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgAllgemein
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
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
        Dim Mark14 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark15 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle2 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle3 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim GroupBoxStyle2 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle()
        Dim GroupBoxHeaderStyle2 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle()
        Dim CheckBoxStyle8 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle8 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle8 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle6 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle6 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle6 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle4 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle4 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle4 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle7 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle7 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle7 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE = New PureComponents.EntrySet.Controls.Label()
        Me.txtSCOHINTERGRUNDBILD = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdSCOHINTERGRUNDBILD = New PureComponents.EntrySet.Controls.Button()
        Me.lblSCOHINTERGRUNDBILD = New PureComponents.EntrySet.Controls.Label()
        Me.grpBoxQuick = New PureComponents.EntrySet.Controls.GroupBox()
        Me.chkQuickUpdateNoZubehoer = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkQuickUpdateNoReference = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkQuickUpdateNoPrice = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkQuickUpdateNoPictures = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkQuickUpdateNoDocuments = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkQuickUpdateNoCategories = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkQuickUpdateNoAttributes = New PureComponents.EntrySet.Controls.CheckBox()
        Me.lblQuickuploadHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxQuick.SuspendLayout()
        CType(Me.lblQuickuploadHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(226, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Einstellungen"
        '
        'NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE
        '
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.DecimalPlaces = 0
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Description = Nothing
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark14.Style = MarkStyle3
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.LeftMark = Mark14
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Location = New System.Drawing.Point(15, 47)
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Name = "NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE"
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Prefix = ""
        Mark15.Style = MarkStyle4
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.RightMark = Mark15
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.ScreenTip = ScreenTip4
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Size = New System.Drawing.Size(70, 20)
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.StickyLabel = StickyLabel4
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Style = SpinEditBoxStyle2
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Suffix = ""
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.TabIndex = 1
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Text = "0"
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.ThousandsSeparator = False
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LblPROTOKOLLDATEIEN_LOESCHEN_TAGE
        '
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.BackColor = System.Drawing.Color.Transparent
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.ForeColor = System.Drawing.Color.Black
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Location = New System.Drawing.Point(91, 47)
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Name = "LblPROTOKOLLDATEIEN_LOESCHEN_TAGE"
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Size = New System.Drawing.Size(355, 20)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Style = LabelStyle2
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.TabIndex = 2
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.TabStop = False
        Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Text = "nach wieviel Tagen sollen alte Protokolldateien gelöscht werden?"
        '
        'txtSCOHINTERGRUNDBILD
        '
        Me.txtSCOHINTERGRUNDBILD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSCOHINTERGRUNDBILD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSCOHINTERGRUNDBILD.Description = Nothing
        Me.txtSCOHINTERGRUNDBILD.HintText = ""
        Me.txtSCOHINTERGRUNDBILD.LeftMark.Style = MarkStyle1
        Me.txtSCOHINTERGRUNDBILD.Location = New System.Drawing.Point(16, 73)
        Me.txtSCOHINTERGRUNDBILD.Name = "txtSCOHINTERGRUNDBILD"
        Me.txtSCOHINTERGRUNDBILD.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtSCOHINTERGRUNDBILD.ScreenTip = ScreenTip1
        Me.txtSCOHINTERGRUNDBILD.Size = New System.Drawing.Size(383, 20)
        Me.txtSCOHINTERGRUNDBILD.StickyLabel = StickyLabel1
        EditBoxStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.txtSCOHINTERGRUNDBILD.Style = EditBoxStyle3
        Me.txtSCOHINTERGRUNDBILD.TabIndex = 3
        '
        'cmdSCOHINTERGRUNDBILD
        '
        Me.cmdSCOHINTERGRUNDBILD.Description = Nothing
        Me.cmdSCOHINTERGRUNDBILD.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSCOHINTERGRUNDBILD.Location = New System.Drawing.Point(405, 73)
        Me.cmdSCOHINTERGRUNDBILD.Name = "cmdSCOHINTERGRUNDBILD"
        Me.cmdSCOHINTERGRUNDBILD.Size = New System.Drawing.Size(25, 21)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSCOHINTERGRUNDBILD.Style = ButtonStyle2
        Me.cmdSCOHINTERGRUNDBILD.TabIndex = 4
        Me.cmdSCOHINTERGRUNDBILD.Text = "..."
        '
        'lblSCOHINTERGRUNDBILD
        '
        Me.lblSCOHINTERGRUNDBILD.BackColor = System.Drawing.Color.Transparent
        Me.lblSCOHINTERGRUNDBILD.ForeColor = System.Drawing.Color.Black
        Me.lblSCOHINTERGRUNDBILD.Location = New System.Drawing.Point(436, 73)
        Me.lblSCOHINTERGRUNDBILD.Name = "lblSCOHINTERGRUNDBILD"
        Me.lblSCOHINTERGRUNDBILD.Size = New System.Drawing.Size(135, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCOHINTERGRUNDBILD.Style = LabelStyle1
        Me.lblSCOHINTERGRUNDBILD.TabIndex = 5
        Me.lblSCOHINTERGRUNDBILD.TabStop = False
        Me.lblSCOHINTERGRUNDBILD.Text = "Hintergrundbild"
        '
        'grpBoxQuick
        '
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoZubehoer)
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoReference)
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoPrice)
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoPictures)
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoDocuments)
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoCategories)
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoAttributes)
        Me.grpBoxQuick.Controls.Add(Me.lblQuickuploadHinweis)
        Me.grpBoxQuick.Location = New System.Drawing.Point(15, 99)
        Me.grpBoxQuick.Name = "grpBoxQuick"
        Me.grpBoxQuick.Size = New System.Drawing.Size(644, 155)
        GroupBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle2.HeaderStyle = GroupBoxHeaderStyle2
        Me.grpBoxQuick.Style = GroupBoxStyle2
        Me.grpBoxQuick.TabIndex = 6
        Me.grpBoxQuick.Text = "Quickupload - bei der Synchronisation von Artikeln wird folgendes nicht berücksic" & _
    "htigt"
        '
        'chkQuickUpdateNoZubehoer
        '
        Me.chkQuickUpdateNoZubehoer.Description = Nothing
        Me.chkQuickUpdateNoZubehoer.Location = New System.Drawing.Point(179, 107)
        Me.chkQuickUpdateNoZubehoer.Name = "chkQuickUpdateNoZubehoer"
        Me.chkQuickUpdateNoZubehoer.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle8.CheckStyle = CheckSignStyle8
        CheckBoxStyle8.LabelStyle = CheckBoxLabelStyle8
        Me.chkQuickUpdateNoZubehoer.Style = CheckBoxStyle8
        Me.chkQuickUpdateNoZubehoer.TabIndex = 8
        Me.chkQuickUpdateNoZubehoer.Text = "Zubehör"
        '
        'chkQuickUpdateNoReference
        '
        Me.chkQuickUpdateNoReference.Description = Nothing
        Me.chkQuickUpdateNoReference.Location = New System.Drawing.Point(179, 85)
        Me.chkQuickUpdateNoReference.Name = "chkQuickUpdateNoReference"
        Me.chkQuickUpdateNoReference.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle6.CheckStyle = CheckSignStyle6
        CheckBoxStyle6.LabelStyle = CheckBoxLabelStyle6
        Me.chkQuickUpdateNoReference.Style = CheckBoxStyle6
        Me.chkQuickUpdateNoReference.TabIndex = 7
        Me.chkQuickUpdateNoReference.Text = "Referenzartikel"
        '
        'chkQuickUpdateNoPrice
        '
        Me.chkQuickUpdateNoPrice.Description = Nothing
        Me.chkQuickUpdateNoPrice.Location = New System.Drawing.Point(179, 63)
        Me.chkQuickUpdateNoPrice.Name = "chkQuickUpdateNoPrice"
        Me.chkQuickUpdateNoPrice.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle4.CheckStyle = CheckSignStyle4
        CheckBoxStyle4.LabelStyle = CheckBoxLabelStyle4
        Me.chkQuickUpdateNoPrice.Style = CheckBoxStyle4
        Me.chkQuickUpdateNoPrice.TabIndex = 6
        Me.chkQuickUpdateNoPrice.Text = "Preise"
        '
        'chkQuickUpdateNoPictures
        '
        Me.chkQuickUpdateNoPictures.Description = Nothing
        Me.chkQuickUpdateNoPictures.Location = New System.Drawing.Point(13, 129)
        Me.chkQuickUpdateNoPictures.Name = "chkQuickUpdateNoPictures"
        Me.chkQuickUpdateNoPictures.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkQuickUpdateNoPictures.Style = CheckBoxStyle1
        Me.chkQuickUpdateNoPictures.TabIndex = 5
        Me.chkQuickUpdateNoPictures.Text = "Bilder"
        '
        'chkQuickUpdateNoDocuments
        '
        Me.chkQuickUpdateNoDocuments.Description = Nothing
        Me.chkQuickUpdateNoDocuments.Location = New System.Drawing.Point(13, 107)
        Me.chkQuickUpdateNoDocuments.Name = "chkQuickUpdateNoDocuments"
        Me.chkQuickUpdateNoDocuments.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkQuickUpdateNoDocuments.Style = CheckBoxStyle2
        Me.chkQuickUpdateNoDocuments.TabIndex = 4
        Me.chkQuickUpdateNoDocuments.Text = "Dokumente/Links"
        '
        'chkQuickUpdateNoCategories
        '
        Me.chkQuickUpdateNoCategories.Description = Nothing
        Me.chkQuickUpdateNoCategories.Location = New System.Drawing.Point(13, 85)
        Me.chkQuickUpdateNoCategories.Name = "chkQuickUpdateNoCategories"
        Me.chkQuickUpdateNoCategories.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkQuickUpdateNoCategories.Style = CheckBoxStyle3
        Me.chkQuickUpdateNoCategories.TabIndex = 3
        Me.chkQuickUpdateNoCategories.Text = "Kategoriezuordnungen"
        '
        'chkQuickUpdateNoAttributes
        '
        Me.chkQuickUpdateNoAttributes.Description = Nothing
        Me.chkQuickUpdateNoAttributes.Location = New System.Drawing.Point(13, 63)
        Me.chkQuickUpdateNoAttributes.Name = "chkQuickUpdateNoAttributes"
        Me.chkQuickUpdateNoAttributes.Size = New System.Drawing.Size(160, 16)
        CheckBoxStyle7.CheckStyle = CheckSignStyle7
        CheckBoxStyle7.LabelStyle = CheckBoxLabelStyle7
        Me.chkQuickUpdateNoAttributes.Style = CheckBoxStyle7
        Me.chkQuickUpdateNoAttributes.TabIndex = 2
        Me.chkQuickUpdateNoAttributes.Text = "Attribute"
        '
        'lblQuickuploadHinweis
        '
        Me.lblQuickuploadHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblQuickuploadHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblQuickuploadHinweis.Location = New System.Drawing.Point(13, 26)
        Me.lblQuickuploadHinweis.Name = "lblQuickuploadHinweis"
        Me.lblQuickuploadHinweis.Size = New System.Drawing.Size(618, 31)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuickuploadHinweis.Style = LabelStyle3
        Me.lblQuickuploadHinweis.TabIndex = 1
        Me.lblQuickuploadHinweis.TabStop = False
        Me.lblQuickuploadHinweis.Text = "Diese Haken machen nur dann Sinn, wenn Sie ausgesuchte Teilbereiche eines Artike" & _
    "ls ändern wollen. Ist ein Artikel neu werden diese Haken ignoriert und alle Date" & _
    "n des Artikels synchronisiert."
        '
        'FrmEinstReorgAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.grpBoxQuick)
        Me.Controls.Add(Me.lblSCOHINTERGRUNDBILD)
        Me.Controls.Add(Me.cmdSCOHINTERGRUNDBILD)
        Me.Controls.Add(Me.txtSCOHINTERGRUNDBILD)
        Me.Controls.Add(Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE)
        Me.Controls.Add(Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgAllgemein"
        Me.Text = "Allgemeine Einstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LblPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxQuick.ResumeLayout(False)
        CType(Me.lblQuickuploadHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents LblPROTOKOLLDATEIEN_LOESCHEN_TAGE As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdSCOHINTERGRUNDBILD As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtSCOHINTERGRUNDBILD As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSCOHINTERGRUNDBILD As PureComponents.EntrySet.Controls.Label
    Friend WithEvents grpBoxQuick As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents lblQuickuploadHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkQuickUpdateNoZubehoer As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkQuickUpdateNoReference As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkQuickUpdateNoPrice As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkQuickUpdateNoPictures As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkQuickUpdateNoDocuments As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkQuickUpdateNoCategories As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkQuickUpdateNoAttributes As PureComponents.EntrySet.Controls.CheckBox
End Class
