<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRelationen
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
        Me.DGVRelationen = New System.Windows.Forms.DataGridView()
        Me.LblHinweis = New System.Windows.Forms.Label()
        CType(Me.DGVRelationen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVRelationen
        '
        Me.DGVRelationen.AllowUserToAddRows = False
        Me.DGVRelationen.AllowUserToDeleteRows = False
        Me.DGVRelationen.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.DGVRelationen.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.DGVRelationen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVRelationen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVRelationen.Location = New System.Drawing.Point(0, 0)
        Me.DGVRelationen.Name = "DGVRelationen"
        Me.DGVRelationen.ReadOnly = True
        Me.DGVRelationen.RowHeadersVisible = False
        Me.DGVRelationen.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGVRelationen.Size = New System.Drawing.Size(584, 338)
        Me.DGVRelationen.TabIndex = 0
        '
        'LblHinweis
        '
        Me.LblHinweis.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LblHinweis.Location = New System.Drawing.Point(0, 338)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(584, 23)
        Me.LblHinweis.TabIndex = 1
        Me.LblHinweis.Text = "Doppelklick auf einen Wert kopiert ihn in die Zwischenablage."
        Me.LblHinweis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmRelationen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 361)
        Me.Controls.Add(Me.DGVRelationen)
        Me.Controls.Add(Me.LblHinweis)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "FrmRelationen"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relationen"
        Me.TopMost = True
        CType(Me.DGVRelationen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGVRelationen As System.Windows.Forms.DataGridView
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
End Class
