<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEinstSyncKategorieAllgemein
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Mark8 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark9 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip8 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle4 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList4 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem4 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark10 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark11 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle11 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip9 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle5 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList5 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem5 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle4 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.ComboBPARTKATSelFeld_WSHOPID = New PureComponents.EntrySet.Controls.ComboBox()
        Me.txtBPARTKATSelFeld_WSHOPID = New System.Windows.Forms.TextBox()
        Me.txtOXBasisShopID = New System.Windows.Forms.TextBox()
        Me.ComboOXBasisShopID = New PureComponents.EntrySet.Controls.ComboBox()
        Me.cmdSetAllFeldzuweisungen = New PureComponents.EntrySet.Controls.Button()
        Me.lblBPVPOSelFeld_WSHOPID = New System.Windows.Forms.Label()
        Me.LblOxBasisShopID = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.ComboBPARTKATSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboOXBasisShopID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSetAllFeldzuweisungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(554, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(352, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Artikelkategorieeinstellungen"
        '
        'ComboBPARTKATSelFeld_WSHOPID
        '
        Me.ComboBPARTKATSelFeld_WSHOPID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPARTKATSelFeld_WSHOPID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPARTKATSelFeld_WSHOPID.Description = Nothing
        Mark8.Style = MarkStyle8
        Me.ComboBPARTKATSelFeld_WSHOPID.LeftMark = Mark8
        Me.ComboBPARTKATSelFeld_WSHOPID.Location = New System.Drawing.Point(16, 72)
        Me.ComboBPARTKATSelFeld_WSHOPID.Name = "ComboBPARTKATSelFeld_WSHOPID"
        Mark9.Style = MarkStyle9
        Me.ComboBPARTKATSelFeld_WSHOPID.RightMark = Mark9
        ScreenTip8.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip8.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip8.FadeColor = System.Drawing.Color.White
        ScreenTip8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip8.ForeColor = System.Drawing.Color.Black
        Me.ComboBPARTKATSelFeld_WSHOPID.ScreenTip = ScreenTip8
        Me.ComboBPARTKATSelFeld_WSHOPID.Size = New System.Drawing.Size(387, 20)
        Me.ComboBPARTKATSelFeld_WSHOPID.StickyLabel = StickyLabel4
        ComboBoxStyleList4.ItemStyle = ComboBoxStyleListItem4
        ComboBoxStyle4.ListStyle = ComboBoxStyleList4
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        ComboBoxStyle4.ProgressStyle = ControlProgressStyle4
        Me.ComboBPARTKATSelFeld_WSHOPID.Style = ComboBoxStyle4
        Me.ComboBPARTKATSelFeld_WSHOPID.TabIndex = 10
        Me.ComboBPARTKATSelFeld_WSHOPID.Tag = "indirekt"
        '
        'txtBPARTKATSelFeld_WSHOPID
        '
        Me.txtBPARTKATSelFeld_WSHOPID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBPARTKATSelFeld_WSHOPID.Location = New System.Drawing.Point(409, 73)
        Me.txtBPARTKATSelFeld_WSHOPID.Name = "txtBPARTKATSelFeld_WSHOPID"
        Me.txtBPARTKATSelFeld_WSHOPID.Size = New System.Drawing.Size(77, 20)
        Me.txtBPARTKATSelFeld_WSHOPID.TabIndex = 14
        '
        'txtOXBasisShopID
        '
        Me.txtOXBasisShopID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtOXBasisShopID.Location = New System.Drawing.Point(409, 145)
        Me.txtOXBasisShopID.Name = "txtOXBasisShopID"
        Me.txtOXBasisShopID.Size = New System.Drawing.Size(77, 20)
        Me.txtOXBasisShopID.TabIndex = 16
        '
        'ComboOXBasisShopID
        '
        Me.ComboOXBasisShopID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboOXBasisShopID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboOXBasisShopID.Description = Nothing
        Mark10.Style = MarkStyle10
        Me.ComboOXBasisShopID.LeftMark = Mark10
        Me.ComboOXBasisShopID.Location = New System.Drawing.Point(16, 145)
        Me.ComboOXBasisShopID.Name = "ComboOXBasisShopID"
        Me.ComboOXBasisShopID.ReadOnly = True
        Mark11.Style = MarkStyle11
        Me.ComboOXBasisShopID.RightMark = Mark11
        ScreenTip9.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip9.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip9.FadeColor = System.Drawing.Color.White
        ScreenTip9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip9.ForeColor = System.Drawing.Color.Black
        Me.ComboOXBasisShopID.ScreenTip = ScreenTip9
        Me.ComboOXBasisShopID.Size = New System.Drawing.Size(387, 20)
        Me.ComboOXBasisShopID.StickyLabel = StickyLabel5
        ComboBoxStyleList5.ItemStyle = ComboBoxStyleListItem5
        ComboBoxStyle5.ListStyle = ComboBoxStyleList5
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        ComboBoxStyle5.ProgressStyle = ControlProgressStyle5
        Me.ComboOXBasisShopID.Style = ComboBoxStyle5
        Me.ComboOXBasisShopID.TabIndex = 17
        Me.ComboOXBasisShopID.Tag = "indirekt"
        '
        'cmdSetAllFeldzuweisungen
        '
        Me.cmdSetAllFeldzuweisungen.Description = Nothing
        Me.cmdSetAllFeldzuweisungen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSetAllFeldzuweisungen.Location = New System.Drawing.Point(16, 171)
        Me.cmdSetAllFeldzuweisungen.Name = "cmdSetAllFeldzuweisungen"
        Me.cmdSetAllFeldzuweisungen.Size = New System.Drawing.Size(387, 26)
        ButtonStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetAllFeldzuweisungen.Style = ButtonStyle4
        Me.cmdSetAllFeldzuweisungen.TabIndex = 18
        Me.cmdSetAllFeldzuweisungen.Text = "Bei allen relevanten Feldzuweisungen diese Basis-ID setzen"
        '
        'lblBPVPOSelFeld_WSHOPID
        '
        Me.lblBPVPOSelFeld_WSHOPID.AutoSize = True
        Me.lblBPVPOSelFeld_WSHOPID.Location = New System.Drawing.Point(18, 50)
        Me.lblBPVPOSelFeld_WSHOPID.Name = "lblBPVPOSelFeld_WSHOPID"
        Me.lblBPVPOSelFeld_WSHOPID.Size = New System.Drawing.Size(276, 13)
        Me.lblBPVPOSelFeld_WSHOPID.TabIndex = 19
        Me.lblBPVPOSelFeld_WSHOPID.Text = "Selektionsfeld der Artikelkategorie, in dem die OXID steht"
        '
        'LblOxBasisShopID
        '
        Me.LblOxBasisShopID.AutoSize = True
        Me.LblOxBasisShopID.Location = New System.Drawing.Point(18, 119)
        Me.LblOxBasisShopID.Name = "LblOxBasisShopID"
        Me.LblOxBasisShopID.Size = New System.Drawing.Size(281, 13)
        Me.LblOxBasisShopID.TabIndex = 19
        Me.LblOxBasisShopID.Text = "Basis-ID des 1. Shops - normalerweise immer 'oxbaseshop'"
        '
        'FrmEinstSyncKategorieAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(554, 267)
        Me.Controls.Add(Me.LblOxBasisShopID)
        Me.Controls.Add(Me.lblBPVPOSelFeld_WSHOPID)
        Me.Controls.Add(Me.cmdSetAllFeldzuweisungen)
        Me.Controls.Add(Me.ComboOXBasisShopID)
        Me.Controls.Add(Me.txtOXBasisShopID)
        Me.Controls.Add(Me.txtBPARTKATSelFeld_WSHOPID)
        Me.Controls.Add(Me.ComboBPARTKATSelFeld_WSHOPID)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncKategorieAllgemein"
        Me.Text = "Allgemeine Artikelkategorieeinstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.ComboBPARTKATSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboOXBasisShopID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSetAllFeldzuweisungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents ComboBPARTKATSelFeld_WSHOPID As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents txtBPARTKATSelFeld_WSHOPID As TextBox
    Friend WithEvents ComboOXBasisShopID As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents txtOXBasisShopID As TextBox
    Friend WithEvents cmdSetAllFeldzuweisungen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblBPVPOSelFeld_WSHOPID As Label
    Friend WithEvents LblOxBasisShopID As Label
End Class
