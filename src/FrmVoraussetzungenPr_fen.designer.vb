<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmVoraussetzungenPrüfen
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVoraussetzungenPrüfen))
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.PBoxCS = New System.Windows.Forms.PictureBox()
        Me.PBAmpel = New System.Windows.Forms.PictureBox()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.cmdprüfen = New System.Windows.Forms.Button()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.DGVBPCheck = New System.Windows.Forms.DataGridView()
        Me.BGWPrecheck = New System.ComponentModel.BackgroundWorker()
        Me.ILBPCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.ILAmpel = New System.Windows.Forms.ImageList(Me.components)
        Me.CmdSetPrecheckOK = New System.Windows.Forms.Button()
        Me.LblUeberschrift = New System.Windows.Forms.Label()
        Me.LblFreischaltung = New System.Windows.Forms.Label()
        Me.LblPrecheck = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAmpel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBPCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.LblUeberschrift)
        Me.PanelOben.Controls.Add(Me.CmdExit)
        Me.PanelOben.Controls.Add(Me.PBoxCS)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(719, 50)
        Me.PanelOben.TabIndex = 1
        '
        'CmdExit
        '
        Me.CmdExit.Image = My.Resources.Resources.Door
        Me.CmdExit.Location = New System.Drawing.Point(12, 5)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(41, 41)
        Me.CmdExit.TabIndex = 27
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = CType(resources.GetObject("PBoxCS.Image"), System.Drawing.Image)
        Me.PBoxCS.Location = New System.Drawing.Point(632, 5)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 42)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 18
        Me.PBoxCS.TabStop = False
        '
        'PBAmpel
        '
        Me.PBAmpel.BackColor = System.Drawing.Color.Transparent
        Me.PBAmpel.Location = New System.Drawing.Point(224, 56)
        Me.PBAmpel.Name = "PBAmpel"
        Me.PBAmpel.Size = New System.Drawing.Size(29, 30)
        Me.PBAmpel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAmpel.TabIndex = 21
        Me.PBAmpel.TabStop = False
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Image = My.Resources.Resources.abbruch_klein
        Me.cmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAbbruch.Location = New System.Drawing.Point(84, 56)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(80, 30)
        Me.cmdAbbruch.TabIndex = 20
        Me.cmdAbbruch.Text = "Abbruch"
        Me.cmdAbbruch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'cmdprüfen
        '
        Me.cmdprüfen.Image = CType(resources.GetObject("cmdprüfen.Image"), System.Drawing.Image)
        Me.cmdprüfen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdprüfen.Location = New System.Drawing.Point(12, 56)
        Me.cmdprüfen.Name = "cmdprüfen"
        Me.cmdprüfen.Size = New System.Drawing.Size(66, 30)
        Me.cmdprüfen.TabIndex = 19
        Me.cmdprüfen.Text = "Prüfen"
        Me.cmdprüfen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdprüfen.UseVisualStyleBackColor = True
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(12, 92)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(515, 10)
        Me.PBarFortschritt.TabIndex = 7
        Me.PBarFortschritt.Value = 50
        '
        'DGVBPCheck
        '
        Me.DGVBPCheck.AllowUserToAddRows = False
        Me.DGVBPCheck.AllowUserToDeleteRows = False
        Me.DGVBPCheck.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVBPCheck.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVBPCheck.Location = New System.Drawing.Point(12, 108)
        Me.DGVBPCheck.Name = "DGVBPCheck"
        Me.DGVBPCheck.ReadOnly = True
        Me.DGVBPCheck.RowHeadersVisible = False
        Me.DGVBPCheck.Size = New System.Drawing.Size(668, 287)
        Me.DGVBPCheck.TabIndex = 20
        '
        'BGWPrecheck
        '
        Me.BGWPrecheck.WorkerReportsProgress = True
        Me.BGWPrecheck.WorkerSupportsCancellation = True
        '
        'ILBPCheck
        '
        Me.ILBPCheck.ImageStream = CType(resources.GetObject("ILBPCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILBPCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.ILBPCheck.Images.SetKeyName(0, "ok.png")
        Me.ILBPCheck.Images.SetKeyName(1, "warning.png")
        Me.ILBPCheck.Images.SetKeyName(2, "stop.png")
        '
        'ILAmpel
        '
        Me.ILAmpel.ImageStream = CType(resources.GetObject("ILAmpel.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILAmpel.TransparentColor = System.Drawing.Color.Transparent
        Me.ILAmpel.Images.SetKeyName(0, "AmpelGrün.ico")
        Me.ILAmpel.Images.SetKeyName(1, "AmpelGelb.ico")
        Me.ILAmpel.Images.SetKeyName(2, "AmpelRot.ico")
        '
        'CmdSetPrecheckOK
        '
        Me.CmdSetPrecheckOK.Image = My.Resources.Resources.wrench
        Me.CmdSetPrecheckOK.Location = New System.Drawing.Point(170, 56)
        Me.CmdSetPrecheckOK.Name = "CmdSetPrecheckOK"
        Me.CmdSetPrecheckOK.Size = New System.Drawing.Size(28, 30)
        Me.CmdSetPrecheckOK.TabIndex = 26
        Me.CmdSetPrecheckOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdSetPrecheckOK.UseVisualStyleBackColor = True
        Me.CmdSetPrecheckOK.Visible = False
        '
        'LblUeberschrift
        '
        Me.LblUeberschrift.AutoSize = True
        Me.LblUeberschrift.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUeberschrift.ForeColor = System.Drawing.Color.White
        Me.LblUeberschrift.Location = New System.Drawing.Point(59, 14)
        Me.LblUeberschrift.Name = "LblUeberschrift"
        Me.LblUeberschrift.Size = New System.Drawing.Size(207, 19)
        Me.LblUeberschrift.TabIndex = 27
        Me.LblUeberschrift.Text = "Voraussetzungen prüfen"
        '
        'LblFreischaltung
        '
        Me.LblFreischaltung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblFreischaltung.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFreischaltung.ForeColor = System.Drawing.Color.Red
        Me.LblFreischaltung.Location = New System.Drawing.Point(483, 56)
        Me.LblFreischaltung.Name = "LblFreischaltung"
        Me.LblFreischaltung.Size = New System.Drawing.Size(119, 30)
        Me.LblFreischaltung.TabIndex = 27
        Me.LblFreischaltung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblFreischaltung.Visible = False
        '
        'LblPrecheck
        '
        Me.LblPrecheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPrecheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrecheck.ForeColor = System.Drawing.Color.Black
        Me.LblPrecheck.Location = New System.Drawing.Point(269, 56)
        Me.LblPrecheck.Name = "LblPrecheck"
        Me.LblPrecheck.Size = New System.Drawing.Size(197, 30)
        Me.LblPrecheck.TabIndex = 27
        Me.LblPrecheck.Text = "Voraussetzungen prüfen"
        Me.LblPrecheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblPrecheck.Visible = False
        '
        'FrmVoraussetzungenPrüfen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(719, 514)
        Me.Controls.Add(Me.LblPrecheck)
        Me.Controls.Add(Me.LblFreischaltung)
        Me.Controls.Add(Me.CmdSetPrecheckOK)
        Me.Controls.Add(Me.DGVBPCheck)
        Me.Controls.Add(Me.PBAmpel)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.cmdprüfen)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmVoraussetzungenPrüfen"
        Me.Text = "frmVoraussetzungenPrüfen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAmpel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBPCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents PBoxCS As PictureBox
    Friend WithEvents PBarFortschritt As ProgressBar
    Friend WithEvents BGWPrecheck As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdprüfen As Button
    Friend WithEvents DGVBPCheck As DataGridView
    Friend WithEvents ILBPCheck As ImageList
    Friend WithEvents cmdAbbruch As Button
    Friend WithEvents PBAmpel As PictureBox
    Friend WithEvents ILAmpel As ImageList
    Friend WithEvents CmdSetPrecheckOK As Button
    Friend WithEvents CmdExit As Button
    Friend WithEvents LblUeberschrift As Label
    Friend WithEvents LblFreischaltung As Label
    Friend WithEvents LblPrecheck As Label
End Class
