<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStatistik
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
        Me.lblStatistik = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatistik
        '
        Me.lblStatistik.AutoSize = True
        Me.lblStatistik.ForeColor = System.Drawing.Color.White
        Me.lblStatistik.Location = New System.Drawing.Point(12, 9)
        Me.lblStatistik.Name = "lblStatistik"
        Me.lblStatistik.Size = New System.Drawing.Size(44, 13)
        Me.lblStatistik.TabIndex = 0
        Me.lblStatistik.Text = "Statistik"
        '
        'frmStatistik
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(441, 234)
        Me.Controls.Add(Me.lblStatistik)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmStatistik"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Statistik"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatistik As System.Windows.Forms.Label
End Class
