<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorg__VsdStatKorrektur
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
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle2 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle2 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.cmdCSVExport = New PureComponents.EntrySet.Controls.Button()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.DGVKorrekturen = New PureComponents.EntrySet.Lists.LightGrid()
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.lblBestellposition = New PureComponents.EntrySet.Controls.Label()
        Me.txtBestellposition = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdKorrektur = New PureComponents.EntrySet.Controls.Button()
        Me.cmdAllekorrigieren = New PureComponents.EntrySet.Controls.Button()
        Me.pbarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.PanelOben.SuspendLayout()
        CType(Me.cmdCSVExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVKorrekturen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBestellposition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBestellposition, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdKorrektur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAllekorrigieren, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.cmdCSVExport)
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(859, 41)
        Me.PanelOben.TabIndex = 2
        '
        'cmdCSVExport
        '
        Me.cmdCSVExport.Description = Nothing
        Me.cmdCSVExport.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdCSVExport.Image = Global.ShopConnectOXID.My.Resources.Resources.script
        Me.cmdCSVExport.Location = New System.Drawing.Point(458, 9)
        Me.cmdCSVExport.Name = "cmdCSVExport"
        Me.cmdCSVExport.Size = New System.Drawing.Size(152, 24)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCSVExport.Style = ButtonStyle1
        Me.cmdCSVExport.TabIndex = 16
        Me.cmdCSVExport.Text = "CSVExport der Tabelle"
        Me.cmdCSVExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(246, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Versandstatus Korrekturen..."
        '
        'DGVKorrekturen
        '
        Me.DGVKorrekturen.AllowAutomaticColumnResizing = True
        Me.DGVKorrekturen.AllowDeleting = False
        Me.DGVKorrekturen.AllowEditing = False
        Me.DGVKorrekturen.AllowFixedColumnChange = False
        Me.DGVKorrekturen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DGVKorrekturen.HeaderText = "LightGrid"
        Me.DGVKorrekturen.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVKorrekturen.Localization = LightGridLocalization1
        Me.DGVKorrekturen.Location = New System.Drawing.Point(12, 95)
        Me.DGVKorrekturen.Name = "DGVKorrekturen"
        Me.DGVKorrekturen.SelectionMode = CType(3, PureComponents.EntrySet.Lists.LightGridSelectionMode)
        Me.DGVKorrekturen.ShowFxText = False
        Me.DGVKorrekturen.ShowGridHeader = False
        Me.DGVKorrekturen.ShowInsertRow = False
        Me.DGVKorrekturen.ShowListNavigator = False
        Me.DGVKorrekturen.ShowRowHeader = False
        Me.DGVKorrekturen.ShowStatusRow = False
        Me.DGVKorrekturen.ShowTotalRow = False
        Me.DGVKorrekturen.Size = New System.Drawing.Size(798, 170)
        Me.DGVKorrekturen.StatusRowText = "PureComponents LightGrid Status Row"
        LightGridStyle1.BackgroundStyle = LightGridBackgroundStyle2
        LightGridStyle1.BandStyle = LightGridBandStyle2
        LightGridStyle1.ColumnHeaderStyle = LightGridColumnHeaderStyle2
        LightGridStyle1.FilterStyle = LightGridFilterStyle1
        LightGridFxRowStyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle1.FxRowStyle = LightGridFxRowStyle1
        LightGridStyle1.GridHeaderStyle = LightGridHeaderStyle2
        LightGridInsertStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle1.InsertStyle = LightGridInsertStyle1
        LightGridStyle1.ListNavigatorStyle = LightGridListNavigatorStyle1
        LightGridStyle1.ListStyle = LightGridListStyle1
        LightGridStyle1.RowHeaderStyle = LightGridRowHeaderStyle2
        LightGridStyle1.StatusRowStyle = LightGridStatusRowStyle1
        LightGridTotalRowStyle1.Width = 90
        LightGridStyle1.TotalRowStyle = LightGridTotalRowStyle1
        Me.DGVKorrekturen.Style = LightGridStyle1
        Me.DGVKorrekturen.TabIndex = 3
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(12, 47)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(798, 42)
        LabelStyle1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LabelStyle1.BorderStyle = CType(1, PureComponents.EntrySet.BorderStyle)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHinweis.Style = LabelStyle1
        Me.lblHinweis.TabIndex = 4
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "lblHinweis"
        '
        'lblBestellposition
        '
        Me.lblBestellposition.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBestellposition.BackColor = System.Drawing.Color.Transparent
        Me.lblBestellposition.ForeColor = System.Drawing.Color.Black
        Me.lblBestellposition.Location = New System.Drawing.Point(321, 272)
        Me.lblBestellposition.Name = "lblBestellposition"
        Me.lblBestellposition.Size = New System.Drawing.Size(152, 19)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestellposition.Style = LabelStyle2
        Me.lblBestellposition.TabIndex = 5
        Me.lblBestellposition.TabStop = False
        Me.lblBestellposition.Text = "ausgewählte Bestellung"
        '
        'txtBestellposition
        '
        Me.txtBestellposition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBestellposition.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBestellposition.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBestellposition.Description = Nothing
        Me.txtBestellposition.HintText = ""
        Me.txtBestellposition.LeftMark.Style = MarkStyle1
        Me.txtBestellposition.Location = New System.Drawing.Point(479, 269)
        Me.txtBestellposition.Name = "txtBestellposition"
        Me.txtBestellposition.ReadOnly = True
        Me.txtBestellposition.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtBestellposition.ScreenTip = ScreenTip1
        Me.txtBestellposition.Size = New System.Drawing.Size(331, 20)
        Me.txtBestellposition.StickyLabel = StickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtBestellposition.Style = EditBoxStyle1
        Me.txtBestellposition.TabIndex = 6
        '
        'cmdKorrektur
        '
        Me.cmdKorrektur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdKorrektur.Description = Nothing
        Me.cmdKorrektur.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdKorrektur.Location = New System.Drawing.Point(12, 271)
        Me.cmdKorrektur.Name = "cmdKorrektur"
        Me.cmdKorrektur.Size = New System.Drawing.Size(303, 20)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKorrektur.Style = ButtonStyle2
        Me.cmdKorrektur.TabIndex = 7
        Me.cmdKorrektur.Text = "Versandstatus als bearbeitet markieren"
        '
        'cmdAllekorrigieren
        '
        Me.cmdAllekorrigieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAllekorrigieren.Description = Nothing
        Me.cmdAllekorrigieren.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdAllekorrigieren.Location = New System.Drawing.Point(12, 297)
        Me.cmdAllekorrigieren.Name = "cmdAllekorrigieren"
        Me.cmdAllekorrigieren.Size = New System.Drawing.Size(303, 20)
        ButtonStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAllekorrigieren.Style = ButtonStyle3
        Me.cmdAllekorrigieren.TabIndex = 9
        Me.cmdAllekorrigieren.Text = "alle, die älter sind als 30 Tage automatisch korrigieren"
        '
        'pbarFortschritt
        '
        Me.pbarFortschritt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbarFortschritt.Location = New System.Drawing.Point(321, 297)
        Me.pbarFortschritt.Name = "pbarFortschritt"
        Me.pbarFortschritt.Size = New System.Drawing.Size(489, 20)
        Me.pbarFortschritt.TabIndex = 15
        Me.pbarFortschritt.Visible = False
        '
        'FrmEinstReorg__VsdStatKorrektur
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(859, 480)
        Me.Controls.Add(Me.pbarFortschritt)
        Me.Controls.Add(Me.cmdAllekorrigieren)
        Me.Controls.Add(Me.cmdKorrektur)
        Me.Controls.Add(Me.txtBestellposition)
        Me.Controls.Add(Me.lblBestellposition)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.DGVKorrekturen)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorg__VsdStatKorrektur"
        Me.Text = "frmEinstReorgVsdStatKorrektur"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.cmdCSVExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVKorrekturen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBestellposition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBestellposition, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdKorrektur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAllekorrigieren, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents DGVKorrekturen As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtBestellposition As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblBestellposition As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdKorrektur As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdAllekorrigieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents pbarFortschritt As ProgressBar
    Friend WithEvents cmdCSVExport As PureComponents.EntrySet.Controls.Button
End Class
