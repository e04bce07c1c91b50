<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncVorgangVersand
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
        Me.chkVersandstatus_uebermitteln = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.LblVersandVorgangartArchiv = New System.Windows.Forms.Label()
        Me.NUDVersandVorgangartArchiv = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.LblVorgangart1 = New System.Windows.Forms.Label()
        Me.LblVersandVorgangart2Archiv = New System.Windows.Forms.Label()
        Me.NUDVersandVorgangart2Archiv = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.LblVorgangart2 = New System.Windows.Forms.Label()
        Me.chkVersandUseHyDat = New PureComponents.EntrySet.Controls.CheckBox()
        Me.LblVorgangarten = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.NUDVersandVorgangartArchiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDVersandVorgangart2Archiv, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LblHeadline.Text = "Einstellungen für die Übertragung des Versandstatus in den Shop"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'chkVersandstatus_uebermitteln
        '
        Me.chkVersandstatus_uebermitteln.Location = New System.Drawing.Point(15, 60)
        Me.chkVersandstatus_uebermitteln.Size = New System.Drawing.Size(600, 20)
        Me.chkVersandstatus_uebermitteln.TabIndex = 1
        Me.chkVersandstatus_uebermitteln.Text = "Versandstatus (Paketnummern, Versanddatum) beim Bestellabgleich in den Shop übertragen"
        Me.chkVersandstatus_uebermitteln.Name = "chkVersandstatus_uebermitteln"
        '
        'LblHinweis
        '
        Me.LblHinweis.Location = New System.Drawing.Point(32, 82)
        Me.LblHinweis.Size = New System.Drawing.Size(600, 30)
        Me.LblHinweis.TabIndex = 2
        Me.LblHinweis.Text = "Nur wenn der Versandstatus übertragen wird, wird danach auch der Bestellstatus abgeglichen (Vorgang -> Bestellstatus)."
        Me.LblHinweis.Name = "LblHinweis"
        '
        'LblVersandVorgangartArchiv
        '
        Me.LblVersandVorgangartArchiv.Location = New System.Drawing.Point(15, 122)
        Me.LblVersandVorgangartArchiv.Size = New System.Drawing.Size(600, 17)
        Me.LblVersandVorgangartArchiv.TabIndex = 3
        Me.LblVersandVorgangartArchiv.Text = "Vorgangsart im Vorgangsarchiv, zu deren Beleg die Sendungen im Versandarchiv gesucht werden:"
        Me.LblVersandVorgangartArchiv.Name = "LblVersandVorgangartArchiv"
        '
        'NUDVersandVorgangartArchiv
        '
        Me.NUDVersandVorgangartArchiv.Location = New System.Drawing.Point(15, 142)
        Me.NUDVersandVorgangartArchiv.Size = New System.Drawing.Size(70, 20)
        Me.NUDVersandVorgangartArchiv.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDVersandVorgangartArchiv.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NUDVersandVorgangartArchiv.TabIndex = 4
        Me.NUDVersandVorgangartArchiv.Name = "NUDVersandVorgangartArchiv"
        '
        'LblVorgangart1
        '
        Me.LblVorgangart1.Location = New System.Drawing.Point(95, 142)
        Me.LblVorgangart1.Size = New System.Drawing.Size(300, 20)
        Me.LblVorgangart1.TabIndex = 5
        Me.LblVorgangart1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVorgangart1.Text = ""
        Me.LblVorgangart1.Name = "LblVorgangart1"
        '
        'LblVersandVorgangart2Archiv
        '
        Me.LblVersandVorgangart2Archiv.Location = New System.Drawing.Point(15, 177)
        Me.LblVersandVorgangart2Archiv.Size = New System.Drawing.Size(600, 17)
        Me.LblVersandVorgangart2Archiv.TabIndex = 6
        Me.LblVersandVorgangart2Archiv.Text = "zweite Vorgangsart, wenn zum Beleg der ersten keine Paketnummer gefunden wird (0 = keine):"
        Me.LblVersandVorgangart2Archiv.Name = "LblVersandVorgangart2Archiv"
        '
        'NUDVersandVorgangart2Archiv
        '
        Me.NUDVersandVorgangart2Archiv.Location = New System.Drawing.Point(15, 197)
        Me.NUDVersandVorgangart2Archiv.Size = New System.Drawing.Size(70, 20)
        Me.NUDVersandVorgangart2Archiv.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDVersandVorgangart2Archiv.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NUDVersandVorgangart2Archiv.TabIndex = 7
        Me.NUDVersandVorgangart2Archiv.Name = "NUDVersandVorgangart2Archiv"
        '
        'LblVorgangart2
        '
        Me.LblVorgangart2.Location = New System.Drawing.Point(95, 197)
        Me.LblVorgangart2.Size = New System.Drawing.Size(300, 20)
        Me.LblVorgangart2.TabIndex = 8
        Me.LblVorgangart2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblVorgangart2.Text = ""
        Me.LblVorgangart2.Name = "LblVorgangart2"
        '
        'chkVersandUseHyDat
        '
        Me.chkVersandUseHyDat.Location = New System.Drawing.Point(15, 235)
        Me.chkVersandUseHyDat.Size = New System.Drawing.Size(600, 20)
        Me.chkVersandUseHyDat.TabIndex = 9
        Me.chkVersandUseHyDat.Text = "als Versanddatum das Datum HyDat der Sendung statt des Sendungsdatums verwenden"
        Me.chkVersandUseHyDat.Name = "chkVersandUseHyDat"
        '
        'LblVorgangarten
        '
        Me.LblVorgangarten.Location = New System.Drawing.Point(640, 122)
        Me.LblVorgangarten.Size = New System.Drawing.Size(250, 130)
        Me.LblVorgangarten.TabIndex = 10
        Me.LblVorgangarten.Text = ""
        Me.LblVorgangarten.Name = "LblVorgangarten"
        '
        'FrmEinstSyncVorgangVersand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.LblVorgangarten)
        Me.Controls.Add(Me.chkVersandUseHyDat)
        Me.Controls.Add(Me.LblVorgangart2)
        Me.Controls.Add(Me.NUDVersandVorgangart2Archiv)
        Me.Controls.Add(Me.LblVersandVorgangart2Archiv)
        Me.Controls.Add(Me.LblVorgangart1)
        Me.Controls.Add(Me.NUDVersandVorgangartArchiv)
        Me.Controls.Add(Me.LblVersandVorgangartArchiv)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.chkVersandstatus_uebermitteln)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncVorgangVersand"
        Me.Text = "FrmEinstSyncVorgangVersand"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.NUDVersandVorgangartArchiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDVersandVorgangart2Archiv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents chkVersandstatus_uebermitteln As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents LblVersandVorgangartArchiv As System.Windows.Forms.Label
    Friend WithEvents NUDVersandVorgangartArchiv As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents LblVorgangart1 As System.Windows.Forms.Label
    Friend WithEvents LblVersandVorgangart2Archiv As System.Windows.Forms.Label
    Friend WithEvents NUDVersandVorgangart2Archiv As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents LblVorgangart2 As System.Windows.Forms.Label
    Friend WithEvents chkVersandUseHyDat As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents LblVorgangarten As System.Windows.Forms.Label
End Class
