<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPasswordInputBox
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
        Me.LblHinweis = New System.Windows.Forms.Label()
        Me.lblKennwortVorgabe = New System.Windows.Forms.Label()
        Me.TxtKennwort = New System.Windows.Forms.TextBox()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdAbbruch = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblHinweis
        '
        Me.LblHinweis.Location = New System.Drawing.Point(12, 9)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(330, 30)
        Me.LblHinweis.TabIndex = 0
        Me.LblHinweis.Text = "Die SQL Werkzeuge werden mit dem Kennwort des Datenbankbenutzers der Einstellungsdatenbank freigeschaltet."
        '
        'lblKennwortVorgabe
        '
        Me.lblKennwortVorgabe.AutoSize = True
        Me.lblKennwortVorgabe.Location = New System.Drawing.Point(12, 48)
        Me.lblKennwortVorgabe.Name = "lblKennwortVorgabe"
        Me.lblKennwortVorgabe.Size = New System.Drawing.Size(52, 13)
        Me.lblKennwortVorgabe.TabIndex = 1
        Me.lblKennwortVorgabe.Text = "Kennwort"
        '
        'TxtKennwort
        '
        Me.TxtKennwort.Location = New System.Drawing.Point(100, 45)
        Me.TxtKennwort.Name = "TxtKennwort"
        Me.TxtKennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtKennwort.Size = New System.Drawing.Size(242, 20)
        Me.TxtKennwort.TabIndex = 2
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(166, 78)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(85, 26)
        Me.CmdOK.TabIndex = 3
        Me.CmdOK.Text = "OK"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdAbbruch.Location = New System.Drawing.Point(257, 78)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(85, 26)
        Me.CmdAbbruch.TabIndex = 4
        Me.CmdAbbruch.Text = "Abbruch"
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'FrmPasswordInputBox
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CmdAbbruch
        Me.ClientSize = New System.Drawing.Size(354, 116)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.TxtKennwort)
        Me.Controls.Add(Me.lblKennwortVorgabe)
        Me.Controls.Add(Me.LblHinweis)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPasswordInputBox"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kennwort eingeben"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents lblKennwortVorgabe As System.Windows.Forms.Label
    Friend WithEvents TxtKennwort As System.Windows.Forms.TextBox
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdAbbruch As System.Windows.Forms.Button
End Class
