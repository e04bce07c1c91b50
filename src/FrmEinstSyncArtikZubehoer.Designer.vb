<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncArtikZubehoer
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
        Me.chkNoSyncZubehoer = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblFormel = New System.Windows.Forms.Label()
        Me.FormelArtikZubehoerUebernehmen = New PureComponents.EntrySet.Controls.EditBox()
        Me.CmdLL_FX = New PureComponents.EntrySet.Controls.Button()
        Me.LblVorschauDemo = New System.Windows.Forms.Label()
        Me.ComboBPVorschauDemoZubehoerArtikNr = New PureComponents.EntrySet.Controls.ComboBox()
        Me.LblVorschau = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.Controls.Add(Me.LblHeadline)
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Size = New System.Drawing.Size(800, 41)
        Me.PanelOben.TabIndex = 0
        Me.PanelOben.Name = "PanelOben"
        '
        'LblHeadline
        '
        Me.LblHeadline.AutoSize = True
        Me.LblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.LblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHeadline.ForeColor = System.Drawing.Color.White
        Me.LblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.LblHeadline.TabIndex = 0
        Me.LblHeadline.Text = "Einstellungen für das Zubehör der Artikel"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'chkNoSyncZubehoer
        '
        Me.chkNoSyncZubehoer.Location = New System.Drawing.Point(15, 55)
        Me.chkNoSyncZubehoer.Size = New System.Drawing.Size(600, 20)
        Me.chkNoSyncZubehoer.TabIndex = 1
        Me.chkNoSyncZubehoer.Text = "Zubehör niemals synchronisieren"
        Me.chkNoSyncZubehoer.Name = "chkNoSyncZubehoer"
        '
        'LblFormel
        '
        Me.LblFormel.Location = New System.Drawing.Point(15, 82)
        Me.LblFormel.Size = New System.Drawing.Size(760, 70)
        Me.LblFormel.TabIndex = 2
        Me.LblFormel.Text = ""
        Me.LblFormel.Name = "LblFormel"
        '
        'FormelArtikZubehoerUebernehmen
        '
        Me.FormelArtikZubehoerUebernehmen.Location = New System.Drawing.Point(15, 155)
        Me.FormelArtikZubehoerUebernehmen.Size = New System.Drawing.Size(660, 60)
        Me.FormelArtikZubehoerUebernehmen.Multiline = True
        Me.FormelArtikZubehoerUebernehmen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FormelArtikZubehoerUebernehmen.TabIndex = 3
        Me.FormelArtikZubehoerUebernehmen.Name = "FormelArtikZubehoerUebernehmen"
        '
        'CmdLL_FX
        '
        Me.CmdLL_FX.Location = New System.Drawing.Point(685, 155)
        Me.CmdLL_FX.Size = New System.Drawing.Size(90, 26)
        Me.CmdLL_FX.TabIndex = 4
        Me.CmdLL_FX.Text = "Formel..."
        Me.CmdLL_FX.Name = "CmdLL_FX"
        '
        'LblVorschauDemo
        '
        Me.LblVorschauDemo.AutoSize = True
        Me.LblVorschauDemo.Location = New System.Drawing.Point(15, 230)
        Me.LblVorschauDemo.Size = New System.Drawing.Size(200, 13)
        Me.LblVorschauDemo.TabIndex = 5
        Me.LblVorschauDemo.Text = "Vorschau für den Artikel (mit Zubehör):"
        Me.LblVorschauDemo.Name = "LblVorschauDemo"
        '
        'ComboBPVorschauDemoZubehoerArtikNr
        '
        Me.ComboBPVorschauDemoZubehoerArtikNr.Location = New System.Drawing.Point(15, 250)
        Me.ComboBPVorschauDemoZubehoerArtikNr.Size = New System.Drawing.Size(300, 21)
        Me.ComboBPVorschauDemoZubehoerArtikNr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBPVorschauDemoZubehoerArtikNr.TabIndex = 6
        Me.ComboBPVorschauDemoZubehoerArtikNr.Name = "ComboBPVorschauDemoZubehoerArtikNr"
        '
        'LblVorschau
        '
        Me.LblVorschau.Location = New System.Drawing.Point(15, 280)
        Me.LblVorschau.Size = New System.Drawing.Size(760, 150)
        Me.LblVorschau.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblVorschau.TabIndex = 7
        Me.LblVorschau.Text = ""
        Me.LblVorschau.Name = "LblVorschau"
        '
        'FrmEinstSyncArtikZubehoer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LblVorschau)
        Me.Controls.Add(Me.ComboBPVorschauDemoZubehoerArtikNr)
        Me.Controls.Add(Me.LblVorschauDemo)
        Me.Controls.Add(Me.CmdLL_FX)
        Me.Controls.Add(Me.FormelArtikZubehoerUebernehmen)
        Me.Controls.Add(Me.LblFormel)
        Me.Controls.Add(Me.chkNoSyncZubehoer)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncArtikZubehoer"
        Me.Text = "FrmEinstSyncArtikZubehoer"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents chkNoSyncZubehoer As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblFormel As System.Windows.Forms.Label
    Friend WithEvents FormelArtikZubehoerUebernehmen As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents CmdLL_FX As PureComponents.EntrySet.Controls.Button
    Friend WithEvents LblVorschauDemo As System.Windows.Forms.Label
    Friend WithEvents ComboBPVorschauDemoZubehoerArtikNr As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents LblVorschau As System.Windows.Forms.Label
End Class
