<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMessageboxTimer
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
        Me.PBBild = New System.Windows.Forms.PictureBox()
        Me.LblMeldung = New System.Windows.Forms.Label()
        Me.LblRestzeit = New System.Windows.Forms.Label()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.TimerSchliessen = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PBBild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBBild
        '
        Me.PBBild.Location = New System.Drawing.Point(16, 16)
        Me.PBBild.Name = "PBBild"
        Me.PBBild.Size = New System.Drawing.Size(32, 32)
        Me.PBBild.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBBild.TabIndex = 0
        Me.PBBild.TabStop = False
        '
        'LblMeldung
        '
        Me.LblMeldung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblMeldung.Location = New System.Drawing.Point(64, 16)
        Me.LblMeldung.Name = "LblMeldung"
        Me.LblMeldung.Size = New System.Drawing.Size(440, 120)
        Me.LblMeldung.TabIndex = 1
        Me.LblMeldung.Text = "Meldung"
        '
        'LblRestzeit
        '
        Me.LblRestzeit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblRestzeit.Location = New System.Drawing.Point(16, 151)
        Me.LblRestzeit.Name = "LblRestzeit"
        Me.LblRestzeit.Size = New System.Drawing.Size(380, 23)
        Me.LblRestzeit.TabIndex = 2
        Me.LblRestzeit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.CmdOK.Location = New System.Drawing.Point(409, 148)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(95, 28)
        Me.CmdOK.TabIndex = 0
        Me.CmdOK.Text = "OK"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'TimerSchliessen
        '
        Me.TimerSchliessen.Interval = 1000
        '
        'FrmMessageboxTimer
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdOK
        Me.ClientSize = New System.Drawing.Size(520, 188)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.LblRestzeit)
        Me.Controls.Add(Me.LblMeldung)
        Me.Controls.Add(Me.PBBild)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMessageboxTimer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Meldung"
        Me.TopMost = True
        CType(Me.PBBild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBBild As System.Windows.Forms.PictureBox
    Friend WithEvents LblMeldung As System.Windows.Forms.Label
    Friend WithEvents LblRestzeit As System.Windows.Forms.Label
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents TimerSchliessen As System.Windows.Forms.Timer
End Class
