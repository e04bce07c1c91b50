<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstAllgBPFelder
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
        Me.LblTabelle = New System.Windows.Forms.Label()
        Me.ComboTabelle = New PureComponents.EntrySet.Controls.ComboBox()
        Me.LblAnzahl = New System.Windows.Forms.Label()
        Me.DGVBPFelder = New PureComponents.EntrySet.Lists.LightGrid()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVBPFelder, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LblHeadline.Text = "Die Felder der büro+ Tabellen"
        Me.LblHeadline.Name = "LblHeadline"
        '
        'LblTabelle
        '
        Me.LblTabelle.AutoSize = True
        Me.LblTabelle.Location = New System.Drawing.Point(15, 57)
        Me.LblTabelle.Size = New System.Drawing.Size(50, 13)
        Me.LblTabelle.TabIndex = 1
        Me.LblTabelle.Text = "Tabelle:"
        Me.LblTabelle.Name = "LblTabelle"
        '
        'ComboTabelle
        '
        Me.ComboTabelle.Location = New System.Drawing.Point(75, 53)
        Me.ComboTabelle.Size = New System.Drawing.Size(220, 21)
        Me.ComboTabelle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboTabelle.TabIndex = 2
        Me.ComboTabelle.Name = "ComboTabelle"
        '
        'LblAnzahl
        '
        Me.LblAnzahl.Location = New System.Drawing.Point(310, 52)
        Me.LblAnzahl.Size = New System.Drawing.Size(465, 24)
        Me.LblAnzahl.TabIndex = 3
        Me.LblAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblAnzahl.Text = ""
        Me.LblAnzahl.Name = "LblAnzahl"
        '
        'DGVBPFelder
        '
        Me.DGVBPFelder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVBPFelder.Location = New System.Drawing.Point(15, 86)
        Me.DGVBPFelder.Size = New System.Drawing.Size(760, 400)
        Me.DGVBPFelder.TabIndex = 4
        Me.DGVBPFelder.HeaderText = "Felder"
        Me.DGVBPFelder.AllowAutomaticColumnResizing = True
        Me.DGVBPFelder.AllowEditing = False
        Me.DGVBPFelder.AllowDeleting = False
        Me.DGVBPFelder.Name = "DGVBPFelder"
        '
        'FrmEinstAllgBPFelder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.DGVBPFelder)
        Me.Controls.Add(Me.LblAnzahl)
        Me.Controls.Add(Me.ComboTabelle)
        Me.Controls.Add(Me.LblTabelle)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstAllgBPFelder"
        Me.Text = "FrmEinstAllgBPFelder"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVBPFelder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents LblHeadline As System.Windows.Forms.Label
    Friend WithEvents LblTabelle As System.Windows.Forms.Label
    Friend WithEvents ComboTabelle As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents LblAnzahl As System.Windows.Forms.Label
    Friend WithEvents DGVBPFelder As PureComponents.EntrySet.Lists.LightGrid
End Class
