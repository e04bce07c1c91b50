<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFortschrittsanzeige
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
        Me.lblFortschritt = New System.Windows.Forms.Label()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblFortschritt
        '
        Me.lblFortschritt.Location = New System.Drawing.Point(8, 6)
        Me.lblFortschritt.Name = "lblFortschritt"
        Me.lblFortschritt.Size = New System.Drawing.Size(284, 16)
        Me.lblFortschritt.TabIndex = 0
        Me.lblFortschritt.Text = "Fortschritt"
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(8, 26)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(284, 18)
        Me.PBarFortschritt.TabIndex = 1
        '
        'FrmFortschrittsanzeige
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(300, 52)
        Me.ControlBox = False
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.lblFortschritt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmFortschrittsanzeige"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bitte warten..."
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFortschritt As System.Windows.Forms.Label
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
End Class
