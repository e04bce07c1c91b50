<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikDokumente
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.ComboBPVorschauDemoDokument = New System.Windows.Forms.ComboBox()
        Me.ComboBPVorschauDemoArtikNr = New System.Windows.Forms.ComboBox()
        Me.lblBPVorschauDemoDokument = New System.Windows.Forms.Label()
        Me.lblBPVorschauDemoArtikNr = New System.Windows.Forms.Label()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.chkNoSyncDocuments = New System.Windows.Forms.CheckBox()
        Me.lblArtikDokumentUebernehmen = New System.Windows.Forms.Label()
        Me.lblVorschauDokument = New System.Windows.Forms.Label()
        Me.lbloxurl = New System.Windows.Forms.Label()
        Me.lblOxDesc = New System.Windows.Forms.Label()
        Me.lblOxDesc_1 = New System.Windows.Forms.Label()
        Me.lblOxDesc_2 = New System.Windows.Forms.Label()
        Me.lblOxDesc_3 = New System.Windows.Forms.Label()
        Me.lbloxurl_vorschau = New System.Windows.Forms.Label()
        Me.lblOxDesc_Vorschau = New System.Windows.Forms.Label()
        Me.lblOxDesc_1_Vorschau = New System.Windows.Forms.Label()
        Me.lblOxDesc_2_Vorschau = New System.Windows.Forms.Label()
        Me.lblOxDesc_3_Vorschau = New System.Windows.Forms.Label()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.cmdLL_FX = New System.Windows.Forms.Button()
        Me.cmdLL_FX_oxurl = New System.Windows.Forms.Button()
        Me.cmdLL_FX_OXDesc = New System.Windows.Forms.Button()
        Me.cmdLL_FX_OXDesc1 = New System.Windows.Forms.Button()
        Me.cmdLL_FX_OXDesc2 = New System.Windows.Forms.Button()
        Me.cmdLL_FX_OXDesc3 = New System.Windows.Forms.Button()
        Me.txtArtikDokumentUebernehmen = New System.Windows.Forms.TextBox()
        Me.txtoxurl = New System.Windows.Forms.TextBox()
        Me.txtOXDESC = New System.Windows.Forms.TextBox()
        Me.txtOXDESC_1 = New System.Windows.Forms.TextBox()
        Me.txtOXDESC_2 = New System.Windows.Forms.TextBox()
        Me.txtOXDESC_3 = New System.Windows.Forms.TextBox()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoDokument)
        Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoDokument)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoArtikNr)
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
        Me.PanelOben.TabIndex = 0
        '
        'ComboBPVorschauDemoDokument
        '
        Me.ComboBPVorschauDemoDokument.FormattingEnabled = True
        Me.ComboBPVorschauDemoDokument.Location = New System.Drawing.Point(553, 12)
        Me.ComboBPVorschauDemoDokument.Name = "ComboBPVorschauDemoDokument"
        Me.ComboBPVorschauDemoDokument.Size = New System.Drawing.Size(153, 21)
        Me.ComboBPVorschauDemoDokument.TabIndex = 1
        '
        'ComboBPVorschauDemoArtikNr
        '
        Me.ComboBPVorschauDemoArtikNr.FormattingEnabled = True
        Me.ComboBPVorschauDemoArtikNr.Location = New System.Drawing.Point(252, 12)
        Me.ComboBPVorschauDemoArtikNr.Name = "ComboBPVorschauDemoArtikNr"
        Me.ComboBPVorschauDemoArtikNr.Size = New System.Drawing.Size(226, 21)
        Me.ComboBPVorschauDemoArtikNr.TabIndex = 0
        '
        'lblBPVorschauDemoDokument
        '
        Me.lblBPVorschauDemoDokument.AutoSize = True
        Me.lblBPVorschauDemoDokument.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoDokument.Location = New System.Drawing.Point(491, 17)
        Me.lblBPVorschauDemoDokument.Name = "lblBPVorschauDemoDokument"
        Me.lblBPVorschauDemoDokument.Size = New System.Drawing.Size(56, 13)
        Me.lblBPVorschauDemoDokument.TabIndex = 32
        Me.lblBPVorschauDemoDokument.Text = "Dokument"
        '
        'lblBPVorschauDemoArtikNr
        '
        Me.lblBPVorschauDemoArtikNr.AutoSize = True
        Me.lblBPVorschauDemoArtikNr.ForeColor = System.Drawing.Color.White
        Me.lblBPVorschauDemoArtikNr.Location = New System.Drawing.Point(137, 16)
        Me.lblBPVorschauDemoArtikNr.Name = "lblBPVorschauDemoArtikNr"
        Me.lblBPVorschauDemoArtikNr.Size = New System.Drawing.Size(109, 13)
        Me.lblBPVorschauDemoArtikNr.TabIndex = 32
        Me.lblBPVorschauDemoArtikNr.Text = "Vorschaudaten: ArtNr"
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(107, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Dokumente"
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'chkNoSyncDocuments
        '
        Me.chkNoSyncDocuments.AutoSize = True
        Me.chkNoSyncDocuments.Location = New System.Drawing.Point(12, 47)
        Me.chkNoSyncDocuments.Name = "chkNoSyncDocuments"
        Me.chkNoSyncDocuments.Size = New System.Drawing.Size(264, 17)
        Me.chkNoSyncDocuments.TabIndex = 0
        Me.chkNoSyncDocuments.Text = "Niemals Dokumente / Medienlinks synchronisieren"
        Me.chkNoSyncDocuments.UseVisualStyleBackColor = True
        '
        'lblArtikDokumentUebernehmen
        '
        Me.lblArtikDokumentUebernehmen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblArtikDokumentUebernehmen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArtikDokumentUebernehmen.Location = New System.Drawing.Point(12, 67)
        Me.lblArtikDokumentUebernehmen.Name = "lblArtikDokumentUebernehmen"
        Me.lblArtikDokumentUebernehmen.Size = New System.Drawing.Size(694, 83)
        Me.lblArtikDokumentUebernehmen.TabIndex = 33
        Me.lblArtikDokumentUebernehmen.Text = "Dokument übernehmen wenn..."
        '
        'lblVorschauDokument
        '
        Me.lblVorschauDokument.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVorschauDokument.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVorschauDokument.Location = New System.Drawing.Point(12, 183)
        Me.lblVorschauDokument.Name = "lblVorschauDokument"
        Me.lblVorschauDokument.Size = New System.Drawing.Size(466, 23)
        Me.lblVorschauDokument.TabIndex = 33
        Me.lblVorschauDokument.Text = "Vorschau Dokument"
        '
        'lbloxurl
        '
        Me.lbloxurl.AutoSize = True
        Me.lbloxurl.Location = New System.Drawing.Point(335, 219)
        Me.lbloxurl.Name = "lbloxurl"
        Me.lbloxurl.Size = New System.Drawing.Size(58, 13)
        Me.lbloxurl.TabIndex = 34
        Me.lbloxurl.Text = "Dateiname"
        '
        'lblOxDesc
        '
        Me.lblOxDesc.AutoSize = True
        Me.lblOxDesc.Location = New System.Drawing.Point(335, 271)
        Me.lblOxDesc.Name = "lblOxDesc"
        Me.lblOxDesc.Size = New System.Drawing.Size(72, 13)
        Me.lblOxDesc.TabIndex = 34
        Me.lblOxDesc.Text = "Beschreibung"
        '
        'lblOxDesc_1
        '
        Me.lblOxDesc_1.AutoSize = True
        Me.lblOxDesc_1.Location = New System.Drawing.Point(335, 323)
        Me.lblOxDesc_1.Name = "lblOxDesc_1"
        Me.lblOxDesc_1.Size = New System.Drawing.Size(167, 13)
        Me.lblOxDesc_1.TabIndex = 34
        Me.lblOxDesc_1.Text = "Beschreibung (weitere Sprache 1)"
        '
        'lblOxDesc_2
        '
        Me.lblOxDesc_2.AutoSize = True
        Me.lblOxDesc_2.Location = New System.Drawing.Point(335, 375)
        Me.lblOxDesc_2.Name = "lblOxDesc_2"
        Me.lblOxDesc_2.Size = New System.Drawing.Size(167, 13)
        Me.lblOxDesc_2.TabIndex = 34
        Me.lblOxDesc_2.Text = "Beschreibung (weitere Sprache 2)"
        '
        'lblOxDesc_3
        '
        Me.lblOxDesc_3.AutoSize = True
        Me.lblOxDesc_3.Location = New System.Drawing.Point(335, 427)
        Me.lblOxDesc_3.Name = "lblOxDesc_3"
        Me.lblOxDesc_3.Size = New System.Drawing.Size(167, 13)
        Me.lblOxDesc_3.TabIndex = 34
        Me.lblOxDesc_3.Text = "Beschreibung (weitere Sprache 3)"
        '
        'lbloxurl_vorschau
        '
        Me.lbloxurl_vorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbloxurl_vorschau.Location = New System.Drawing.Point(13, 238)
        Me.lbloxurl_vorschau.Name = "lbloxurl_vorschau"
        Me.lbloxurl_vorschau.Size = New System.Drawing.Size(647, 20)
        Me.lbloxurl_vorschau.TabIndex = 35
        Me.lbloxurl_vorschau.Text = "Label1"
        '
        'lblOxDesc_Vorschau
        '
        Me.lblOxDesc_Vorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOxDesc_Vorschau.Location = New System.Drawing.Point(13, 290)
        Me.lblOxDesc_Vorschau.Name = "lblOxDesc_Vorschau"
        Me.lblOxDesc_Vorschau.Size = New System.Drawing.Size(647, 20)
        Me.lblOxDesc_Vorschau.TabIndex = 35
        Me.lblOxDesc_Vorschau.Text = "Label1"
        '
        'lblOxDesc_1_Vorschau
        '
        Me.lblOxDesc_1_Vorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOxDesc_1_Vorschau.Location = New System.Drawing.Point(12, 342)
        Me.lblOxDesc_1_Vorschau.Name = "lblOxDesc_1_Vorschau"
        Me.lblOxDesc_1_Vorschau.Size = New System.Drawing.Size(647, 20)
        Me.lblOxDesc_1_Vorschau.TabIndex = 35
        Me.lblOxDesc_1_Vorschau.Text = "Label1"
        '
        'lblOxDesc_2_Vorschau
        '
        Me.lblOxDesc_2_Vorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOxDesc_2_Vorschau.Location = New System.Drawing.Point(13, 394)
        Me.lblOxDesc_2_Vorschau.Name = "lblOxDesc_2_Vorschau"
        Me.lblOxDesc_2_Vorschau.Size = New System.Drawing.Size(647, 20)
        Me.lblOxDesc_2_Vorschau.TabIndex = 35
        Me.lblOxDesc_2_Vorschau.Text = "Label1"
        '
        'lblOxDesc_3_Vorschau
        '
        Me.lblOxDesc_3_Vorschau.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblOxDesc_3_Vorschau.Location = New System.Drawing.Point(12, 446)
        Me.lblOxDesc_3_Vorschau.Name = "lblOxDesc_3_Vorschau"
        Me.lblOxDesc_3_Vorschau.Size = New System.Drawing.Size(647, 20)
        Me.lblOxDesc_3_Vorschau.TabIndex = 35
        Me.lblOxDesc_3_Vorschau.Text = "Label1"
        '
        'LblHinweis
        '
        Me.LblHinweis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblHinweis.Location = New System.Drawing.Point(12, 481)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(524, 61)
        Me.LblHinweis.TabIndex = 36
        Me.LblHinweis.Text = "Hinweis"
        '
        'cmdLL_FX
        '
        Me.cmdLL_FX.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX.Location = New System.Drawing.Point(484, 160)
        Me.cmdLL_FX.Name = "cmdLL_FX"
        Me.cmdLL_FX.Size = New System.Drawing.Size(33, 20)
        Me.cmdLL_FX.TabIndex = 2
        Me.cmdLL_FX.UseVisualStyleBackColor = True
        '
        'cmdLL_FX_oxurl
        '
        Me.cmdLL_FX_oxurl.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX_oxurl.Location = New System.Drawing.Point(296, 215)
        Me.cmdLL_FX_oxurl.Name = "cmdLL_FX_oxurl"
        Me.cmdLL_FX_oxurl.Size = New System.Drawing.Size(33, 20)
        Me.cmdLL_FX_oxurl.TabIndex = 4
        Me.cmdLL_FX_oxurl.UseVisualStyleBackColor = True
        '
        'cmdLL_FX_OXDesc
        '
        Me.cmdLL_FX_OXDesc.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX_OXDesc.Location = New System.Drawing.Point(296, 267)
        Me.cmdLL_FX_OXDesc.Name = "cmdLL_FX_OXDesc"
        Me.cmdLL_FX_OXDesc.Size = New System.Drawing.Size(33, 20)
        Me.cmdLL_FX_OXDesc.TabIndex = 6
        Me.cmdLL_FX_OXDesc.UseVisualStyleBackColor = True
        '
        'cmdLL_FX_OXDesc1
        '
        Me.cmdLL_FX_OXDesc1.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX_OXDesc1.Location = New System.Drawing.Point(296, 319)
        Me.cmdLL_FX_OXDesc1.Name = "cmdLL_FX_OXDesc1"
        Me.cmdLL_FX_OXDesc1.Size = New System.Drawing.Size(33, 20)
        Me.cmdLL_FX_OXDesc1.TabIndex = 8
        Me.cmdLL_FX_OXDesc1.UseVisualStyleBackColor = True
        '
        'cmdLL_FX_OXDesc2
        '
        Me.cmdLL_FX_OXDesc2.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX_OXDesc2.Location = New System.Drawing.Point(296, 368)
        Me.cmdLL_FX_OXDesc2.Name = "cmdLL_FX_OXDesc2"
        Me.cmdLL_FX_OXDesc2.Size = New System.Drawing.Size(33, 20)
        Me.cmdLL_FX_OXDesc2.TabIndex = 10
        Me.cmdLL_FX_OXDesc2.UseVisualStyleBackColor = True
        '
        'cmdLL_FX_OXDesc3
        '
        Me.cmdLL_FX_OXDesc3.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX_OXDesc3.Location = New System.Drawing.Point(296, 423)
        Me.cmdLL_FX_OXDesc3.Name = "cmdLL_FX_OXDesc3"
        Me.cmdLL_FX_OXDesc3.Size = New System.Drawing.Size(33, 20)
        Me.cmdLL_FX_OXDesc3.TabIndex = 12
        Me.cmdLL_FX_OXDesc3.UseVisualStyleBackColor = True
        '
        'txtArtikDokumentUebernehmen
        '
        Me.txtArtikDokumentUebernehmen.Location = New System.Drawing.Point(12, 160)
        Me.txtArtikDokumentUebernehmen.Name = "txtArtikDokumentUebernehmen"
        Me.txtArtikDokumentUebernehmen.Size = New System.Drawing.Size(466, 20)
        Me.txtArtikDokumentUebernehmen.TabIndex = 1
        '
        'txtoxurl
        '
        Me.txtoxurl.Location = New System.Drawing.Point(12, 215)
        Me.txtoxurl.Name = "txtoxurl"
        Me.txtoxurl.Size = New System.Drawing.Size(278, 20)
        Me.txtoxurl.TabIndex = 3
        '
        'txtOXDESC
        '
        Me.txtOXDESC.Location = New System.Drawing.Point(12, 267)
        Me.txtOXDESC.Name = "txtOXDESC"
        Me.txtOXDESC.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESC.TabIndex = 5
        '
        'txtOXDESC_1
        '
        Me.txtOXDESC_1.Location = New System.Drawing.Point(12, 319)
        Me.txtOXDESC_1.Name = "txtOXDESC_1"
        Me.txtOXDESC_1.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESC_1.TabIndex = 7
        '
        'txtOXDESC_2
        '
        Me.txtOXDESC_2.Location = New System.Drawing.Point(12, 368)
        Me.txtOXDESC_2.Name = "txtOXDESC_2"
        Me.txtOXDESC_2.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESC_2.TabIndex = 9
        '
        'txtOXDESC_3
        '
        Me.txtOXDESC_3.Location = New System.Drawing.Point(12, 423)
        Me.txtOXDESC_3.Name = "txtOXDESC_3"
        Me.txtOXDESC_3.Size = New System.Drawing.Size(278, 20)
        Me.txtOXDESC_3.TabIndex = 11
        '
        'FrmEinstSyncArtikDokumente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 551)
        Me.Controls.Add(Me.txtOXDESC_3)
        Me.Controls.Add(Me.txtOXDESC_2)
        Me.Controls.Add(Me.txtOXDESC_1)
        Me.Controls.Add(Me.txtOXDESC)
        Me.Controls.Add(Me.txtoxurl)
        Me.Controls.Add(Me.txtArtikDokumentUebernehmen)
        Me.Controls.Add(Me.cmdLL_FX_OXDesc3)
        Me.Controls.Add(Me.cmdLL_FX_OXDesc2)
        Me.Controls.Add(Me.cmdLL_FX_OXDesc1)
        Me.Controls.Add(Me.cmdLL_FX_OXDesc)
        Me.Controls.Add(Me.cmdLL_FX_oxurl)
        Me.Controls.Add(Me.cmdLL_FX)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.lblOxDesc_3_Vorschau)
        Me.Controls.Add(Me.lblOxDesc_2_Vorschau)
        Me.Controls.Add(Me.lblOxDesc_1_Vorschau)
        Me.Controls.Add(Me.lblOxDesc_Vorschau)
        Me.Controls.Add(Me.lbloxurl_vorschau)
        Me.Controls.Add(Me.lblOxDesc_3)
        Me.Controls.Add(Me.lblOxDesc_2)
        Me.Controls.Add(Me.lblOxDesc_1)
        Me.Controls.Add(Me.lblOxDesc)
        Me.Controls.Add(Me.lbloxurl)
        Me.Controls.Add(Me.lblVorschauDokument)
        Me.Controls.Add(Me.lblArtikDokumentUebernehmen)
        Me.Controls.Add(Me.chkNoSyncDocuments)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikDokumente"
        Me.Text = "Dokumente"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents Timer_VorschauDemoNr As System.Windows.Forms.Timer
    Friend WithEvents lblBPVorschauDemoDokument As System.Windows.Forms.Label
    Friend WithEvents lblBPVorschauDemoArtikNr As System.Windows.Forms.Label
    Friend WithEvents chkNoSyncDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents lblArtikDokumentUebernehmen As System.Windows.Forms.Label
    Friend WithEvents lblVorschauDokument As System.Windows.Forms.Label
    Friend WithEvents lbloxurl As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_1 As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_2 As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_3 As System.Windows.Forms.Label
    Friend WithEvents lbloxurl_vorschau As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_Vorschau As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_1_Vorschau As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_2_Vorschau As System.Windows.Forms.Label
    Friend WithEvents lblOxDesc_3_Vorschau As System.Windows.Forms.Label
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents ComboBPVorschauDemoDokument As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBPVorschauDemoArtikNr As System.Windows.Forms.ComboBox
    Friend WithEvents cmdLL_FX As System.Windows.Forms.Button
    Friend WithEvents cmdLL_FX_oxurl As System.Windows.Forms.Button
    Friend WithEvents cmdLL_FX_OXDesc As System.Windows.Forms.Button
    Friend WithEvents cmdLL_FX_OXDesc1 As System.Windows.Forms.Button
    Friend WithEvents cmdLL_FX_OXDesc2 As System.Windows.Forms.Button
    Friend WithEvents cmdLL_FX_OXDesc3 As System.Windows.Forms.Button
    Friend WithEvents txtArtikDokumentUebernehmen As System.Windows.Forms.TextBox
    Friend WithEvents txtoxurl As System.Windows.Forms.TextBox
    Friend WithEvents txtOXDESC As System.Windows.Forms.TextBox
    Friend WithEvents txtOXDESC_1 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXDESC_2 As System.Windows.Forms.TextBox
    Friend WithEvents txtOXDESC_3 As System.Windows.Forms.TextBox
End Class
