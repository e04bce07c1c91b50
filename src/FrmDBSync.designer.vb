Imports PureComponents.EntrySet.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDBSync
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDBSync))
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Me.checkLBTabellen = New System.Windows.Forms.CheckedListBox()
        Me.TimerAutoSchliessen = New System.Windows.Forms.Timer(Me.components)
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.LblHeadline = New System.Windows.Forms.Label()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.LblUeberschrift = New System.Windows.Forms.Label()
        Me.CmdSchliessen = New System.Windows.Forms.Button()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.lblAutoSchliessen = New System.Windows.Forms.Label()
        Me.LblFortschritt = New System.Windows.Forms.Label()
        Me.lblFortschrittZeit = New System.Windows.Forms.Label()
        Me.LblAbarbeitung = New System.Windows.Forms.Label()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'checkLBTabellen
        '
        Me.checkLBTabellen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.checkLBTabellen.FormattingEnabled = True
        Me.checkLBTabellen.Location = New System.Drawing.Point(15, 100)
        Me.checkLBTabellen.Name = "checkLBTabellen"
        Me.checkLBTabellen.Size = New System.Drawing.Size(255, 184)
        Me.checkLBTabellen.Sorted = True
        Me.checkLBTabellen.TabIndex = 0
        Me.checkLBTabellen.ThreeDCheckBoxes = True
        '
        'TimerAutoSchliessen
        '
        Me.TimerAutoSchliessen.Interval = 1000
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(597, 39)
        Me.PanelOben.TabIndex = 18
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.LblHeadline.Name = "LblHeadline"
        Me.LblHeadline.Size = New System.Drawing.Size(569, 20)
        Me.LblHeadline.TabIndex = 16
        Me.LblHeadline.Text = "Tabellen werden für den schnellen Vergleich in eine Zwischentabelle eingelesen"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(16, 70)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(584, 19)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 27
        Me.Divider1.TabStop = False
        '
        'LblUeberschrift
        '
        Me.LblUeberschrift.AutoSize = True
        Me.LblUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUeberschrift.Location = New System.Drawing.Point(13, 51)
        Me.LblUeberschrift.Name = "LblUeberschrift"
        Me.LblUeberschrift.Size = New System.Drawing.Size(158, 16)
        Me.LblUeberschrift.TabIndex = 28
        Me.LblUeberschrift.Text = "Der letzte DBSync lief am"
        '
        'CmdSchliessen
        '
        Me.CmdSchliessen.Image = My.Resources.Resources.Door
        Me.CmdSchliessen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSchliessen.Location = New System.Drawing.Point(478, 250)
        Me.CmdSchliessen.Name = "CmdSchliessen"
        Me.CmdSchliessen.Size = New System.Drawing.Size(89, 30)
        Me.CmdSchliessen.TabIndex = 30
        Me.CmdSchliessen.Text = "schliessen"
        Me.CmdSchliessen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdSchliessen.UseVisualStyleBackColor = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Image = My.Resources.Resources.abbruch_klein
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(354, 250)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(89, 30)
        Me.CmdAbbruch.TabIndex = 29
        Me.CmdAbbruch.Text = "Abbruch"
        Me.CmdAbbruch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'lblAutoSchliessen
        '
        Me.lblAutoSchliessen.AutoSize = True
        Me.lblAutoSchliessen.Location = New System.Drawing.Point(351, 234)
        Me.lblAutoSchliessen.Name = "lblAutoSchliessen"
        Me.lblAutoSchliessen.Size = New System.Drawing.Size(216, 13)
        Me.lblAutoSchliessen.TabIndex = 31
        Me.lblAutoSchliessen.Text = "Dieses Fenster schliesst sich in x Sekunden."
        Me.lblAutoSchliessen.Visible = False
        '
        'LblFortschritt
        '
        Me.LblFortschritt.Location = New System.Drawing.Point(273, 170)
        Me.LblFortschritt.Name = "LblFortschritt"
        Me.LblFortschritt.Size = New System.Drawing.Size(323, 20)
        Me.LblFortschritt.TabIndex = 33
        Me.LblFortschritt.Text = "LblFortschritt"
        '
        'lblFortschrittZeit
        '
        Me.lblFortschrittZeit.Location = New System.Drawing.Point(273, 199)
        Me.lblFortschrittZeit.Name = "lblFortschrittZeit"
        Me.lblFortschrittZeit.Size = New System.Drawing.Size(323, 20)
        Me.lblFortschrittZeit.TabIndex = 32
        Me.lblFortschrittZeit.Text = "LblFortschrittZeit"
        '
        'LblAbarbeitung
        '
        Me.LblAbarbeitung.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblAbarbeitung.Location = New System.Drawing.Point(276, 100)
        Me.LblAbarbeitung.Name = "LblAbarbeitung"
        Me.LblAbarbeitung.Size = New System.Drawing.Size(320, 42)
        Me.LblAbarbeitung.TabIndex = 34
        Me.LblAbarbeitung.Text = "DBSync startet gleich..."
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(276, 149)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(320, 18)
        Me.PBarFortschritt.TabIndex = 35
        Me.PBarFortschritt.Visible = False
        '
        'FrmDBSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(597, 292)
        Me.ControlBox = False
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.LblAbarbeitung)
        Me.Controls.Add(Me.LblFortschritt)
        Me.Controls.Add(Me.lblFortschrittZeit)
        Me.Controls.Add(Me.lblAutoSchliessen)
        Me.Controls.Add(Me.CmdSchliessen)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.LblUeberschrift)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.checkLBTabellen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDBSync"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents checkLBTabellen As CheckedListBox
    Friend WithEvents TimerAutoSchliessen As Timer
    Friend WithEvents PanelOben As Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents Divider1 As Divider
    Friend WithEvents LblUeberschrift As System.Windows.Forms.Label
    Friend WithEvents CmdSchliessen As System.Windows.Forms.Button
    Friend WithEvents CmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents lblAutoSchliessen As System.Windows.Forms.Label
    Friend WithEvents LblFortschritt As System.Windows.Forms.Label
    Friend WithEvents lblFortschrittZeit As System.Windows.Forms.Label
    Friend WithEvents LblAbarbeitung As System.Windows.Forms.Label
    Friend WithEvents PBarFortschritt As ProgressBar
End Class
