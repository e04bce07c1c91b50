<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChilkat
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
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.LstProtokoll = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'LblStatus
        '
        Me.LblStatus.BackColor = System.Drawing.Color.LightSteelBlue
        Me.LblStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStatus.Location = New System.Drawing.Point(0, 0)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(484, 24)
        Me.LblStatus.TabIndex = 0
        Me.LblStatus.Text = "FTP Übertragung"
        Me.LblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LstProtokoll
        '
        Me.LstProtokoll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstProtokoll.FormattingEnabled = True
        Me.LstProtokoll.HorizontalScrollbar = True
        Me.LstProtokoll.IntegralHeight = False
        Me.LstProtokoll.Location = New System.Drawing.Point(0, 24)
        Me.LstProtokoll.Name = "LstProtokoll"
        Me.LstProtokoll.Size = New System.Drawing.Size(484, 187)
        Me.LstProtokoll.TabIndex = 1
        '
        'FrmChilkat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 211)
        Me.Controls.Add(Me.LstProtokoll)
        Me.Controls.Add(Me.LblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "FrmChilkat"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FTP Status"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents LstProtokoll As System.Windows.Forms.ListBox
End Class
