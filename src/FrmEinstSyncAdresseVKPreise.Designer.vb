<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstSyncAdresseVKPreise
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
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle2 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList2 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem2 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark5 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark6 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle3 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList3 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem3 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark7 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark8 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle4 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList4 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem4 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark9 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark10 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle5 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList5 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem5 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark11 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle11 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark12 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle12 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip6 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel6 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle6 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList6 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem6 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle6 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark13 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle13 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark14 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle14 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip7 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel7 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle7 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList7 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem7 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle7 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark15 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle15 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark16 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle16 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip8 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel8 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle8 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList8 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem8 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle8 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark17 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle17 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark18 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle18 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip9 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel9 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle9 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList9 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem9 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle9 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark19 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle19 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark20 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle20 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip10 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel10 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle10 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList10 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem10 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle10 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle7 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle8 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle9 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle10 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle11 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle12 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle13 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.lblAdrVKPreisgruppe0 = New PureComponents.EntrySet.Controls.Label()
        Me.lblBPHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.Label1 = New PureComponents.EntrySet.Controls.Label()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.ComboAdrVKPreisgruppe0 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe1 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe2 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe3 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe4 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe5 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe6 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe7 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe8 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAdrVKPreisgruppe9 = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblAdrVKPreisgruppe1 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe2 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe3 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe4 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe5 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe6 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe7 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe8 = New PureComponents.EntrySet.Controls.Label()
        Me.lblAdrVKPreisgruppe9 = New PureComponents.EntrySet.Controls.Label()
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.LblNichtMehrGültig = New System.Windows.Forms.Label()
        Me.PanelOben.SuspendLayout()
        CType(Me.lblAdrVKPreisgruppe0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAdrVKPreisgruppe9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAdrVKPreisgruppe9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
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
        Me.lblHeadline.Size = New System.Drawing.Size(174, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "VK Preiszuordnung"
        '
        'lblAdrVKPreisgruppe0
        '
        Me.lblAdrVKPreisgruppe0.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe0.Enabled = False
        Me.lblAdrVKPreisgruppe0.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe0.Location = New System.Drawing.Point(20, 258)
        Me.lblAdrVKPreisgruppe0.Name = "lblAdrVKPreisgruppe0"
        Me.lblAdrVKPreisgruppe0.Size = New System.Drawing.Size(170, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe0.Style = LabelStyle1
        Me.lblAdrVKPreisgruppe0.TabIndex = 1
        Me.lblAdrVKPreisgruppe0.TabStop = False
        Me.lblAdrVKPreisgruppe0.Text = "Verkaufspreisgruppe 0"
        Me.lblAdrVKPreisgruppe0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBPHinweis
        '
        Me.lblBPHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblBPHinweis.Enabled = False
        Me.lblBPHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblBPHinweis.Location = New System.Drawing.Point(20, 223)
        Me.lblBPHinweis.Name = "lblBPHinweis"
        Me.lblBPHinweis.Size = New System.Drawing.Size(170, 20)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPHinweis.Style = LabelStyle4
        Me.lblBPHinweis.TabIndex = 2
        Me.lblBPHinweis.TabStop = False
        Me.lblBPHinweis.Text = "Verkaufspreisgruppe im büro+"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Enabled = False
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(196, 223)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 20)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Style = LabelStyle5
        Me.Label1.TabIndex = 3
        Me.Label1.TabStop = False
        Me.Label1.Text = "Verkaufspreisgruppe im Shop"
        '
        'Divider1
        '
        Me.Divider1.Enabled = False
        Me.Divider1.Location = New System.Drawing.Point(20, 244)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(331, 8)
        DividerStyle1.Fading = CType(0, PureComponents.EntrySet.Controls.DividerFading)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 4
        Me.Divider1.TabStop = False
        '
        'ComboAdrVKPreisgruppe0
        '
        Me.ComboAdrVKPreisgruppe0.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe0.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe0.Description = Nothing
        Me.ComboAdrVKPreisgruppe0.Enabled = False
        Mark1.Style = MarkStyle1
        Me.ComboAdrVKPreisgruppe0.LeftMark = Mark1
        Me.ComboAdrVKPreisgruppe0.Location = New System.Drawing.Point(196, 258)
        Me.ComboAdrVKPreisgruppe0.Name = "ComboAdrVKPreisgruppe0"
        Me.ComboAdrVKPreisgruppe0.ReadOnly = True
        Mark2.Style = MarkStyle2
        Me.ComboAdrVKPreisgruppe0.RightMark = Mark2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe0.ScreenTip = ScreenTip1
        Me.ComboAdrVKPreisgruppe0.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe0.StickyLabel = StickyLabel1
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.ComboAdrVKPreisgruppe0.Style = ComboBoxStyle1
        Me.ComboAdrVKPreisgruppe0.TabIndex = 5
        '
        'ComboAdrVKPreisgruppe1
        '
        Me.ComboAdrVKPreisgruppe1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe1.Description = Nothing
        Me.ComboAdrVKPreisgruppe1.Enabled = False
        Mark3.Style = MarkStyle3
        Me.ComboAdrVKPreisgruppe1.LeftMark = Mark3
        Me.ComboAdrVKPreisgruppe1.Location = New System.Drawing.Point(196, 284)
        Me.ComboAdrVKPreisgruppe1.Name = "ComboAdrVKPreisgruppe1"
        Me.ComboAdrVKPreisgruppe1.ReadOnly = True
        Mark4.Style = MarkStyle4
        Me.ComboAdrVKPreisgruppe1.RightMark = Mark4
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe1.ScreenTip = ScreenTip2
        Me.ComboAdrVKPreisgruppe1.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe1.StickyLabel = StickyLabel2
        ComboBoxStyleList2.ItemStyle = ComboBoxStyleListItem2
        ComboBoxStyle2.ListStyle = ComboBoxStyleList2
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        ComboBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.ComboAdrVKPreisgruppe1.Style = ComboBoxStyle2
        Me.ComboAdrVKPreisgruppe1.TabIndex = 6
        '
        'ComboAdrVKPreisgruppe2
        '
        Me.ComboAdrVKPreisgruppe2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe2.Description = Nothing
        Me.ComboAdrVKPreisgruppe2.Enabled = False
        Mark5.Style = MarkStyle5
        Me.ComboAdrVKPreisgruppe2.LeftMark = Mark5
        Me.ComboAdrVKPreisgruppe2.Location = New System.Drawing.Point(196, 310)
        Me.ComboAdrVKPreisgruppe2.Name = "ComboAdrVKPreisgruppe2"
        Me.ComboAdrVKPreisgruppe2.ReadOnly = True
        Mark6.Style = MarkStyle6
        Me.ComboAdrVKPreisgruppe2.RightMark = Mark6
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe2.ScreenTip = ScreenTip3
        Me.ComboAdrVKPreisgruppe2.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe2.StickyLabel = StickyLabel3
        ComboBoxStyleList3.ItemStyle = ComboBoxStyleListItem3
        ComboBoxStyle3.ListStyle = ComboBoxStyleList3
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        ComboBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.ComboAdrVKPreisgruppe2.Style = ComboBoxStyle3
        Me.ComboAdrVKPreisgruppe2.TabIndex = 7
        '
        'ComboAdrVKPreisgruppe3
        '
        Me.ComboAdrVKPreisgruppe3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe3.Description = Nothing
        Me.ComboAdrVKPreisgruppe3.Enabled = False
        Mark7.Style = MarkStyle7
        Me.ComboAdrVKPreisgruppe3.LeftMark = Mark7
        Me.ComboAdrVKPreisgruppe3.Location = New System.Drawing.Point(196, 336)
        Me.ComboAdrVKPreisgruppe3.Name = "ComboAdrVKPreisgruppe3"
        Me.ComboAdrVKPreisgruppe3.ReadOnly = True
        Mark8.Style = MarkStyle8
        Me.ComboAdrVKPreisgruppe3.RightMark = Mark8
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe3.ScreenTip = ScreenTip4
        Me.ComboAdrVKPreisgruppe3.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe3.StickyLabel = StickyLabel4
        ComboBoxStyleList4.ItemStyle = ComboBoxStyleListItem4
        ComboBoxStyle4.ListStyle = ComboBoxStyleList4
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        ComboBoxStyle4.ProgressStyle = ControlProgressStyle4
        Me.ComboAdrVKPreisgruppe3.Style = ComboBoxStyle4
        Me.ComboAdrVKPreisgruppe3.TabIndex = 8
        '
        'ComboAdrVKPreisgruppe4
        '
        Me.ComboAdrVKPreisgruppe4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe4.Description = Nothing
        Me.ComboAdrVKPreisgruppe4.Enabled = False
        Mark9.Style = MarkStyle9
        Me.ComboAdrVKPreisgruppe4.LeftMark = Mark9
        Me.ComboAdrVKPreisgruppe4.Location = New System.Drawing.Point(196, 362)
        Me.ComboAdrVKPreisgruppe4.Name = "ComboAdrVKPreisgruppe4"
        Me.ComboAdrVKPreisgruppe4.ReadOnly = True
        Mark10.Style = MarkStyle10
        Me.ComboAdrVKPreisgruppe4.RightMark = Mark10
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe4.ScreenTip = ScreenTip5
        Me.ComboAdrVKPreisgruppe4.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe4.StickyLabel = StickyLabel5
        ComboBoxStyleList5.ItemStyle = ComboBoxStyleListItem5
        ComboBoxStyle5.ListStyle = ComboBoxStyleList5
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        ComboBoxStyle5.ProgressStyle = ControlProgressStyle5
        Me.ComboAdrVKPreisgruppe4.Style = ComboBoxStyle5
        Me.ComboAdrVKPreisgruppe4.TabIndex = 9
        '
        'ComboAdrVKPreisgruppe5
        '
        Me.ComboAdrVKPreisgruppe5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe5.Description = Nothing
        Me.ComboAdrVKPreisgruppe5.Enabled = False
        Mark11.Style = MarkStyle11
        Me.ComboAdrVKPreisgruppe5.LeftMark = Mark11
        Me.ComboAdrVKPreisgruppe5.Location = New System.Drawing.Point(196, 388)
        Me.ComboAdrVKPreisgruppe5.Name = "ComboAdrVKPreisgruppe5"
        Me.ComboAdrVKPreisgruppe5.ReadOnly = True
        Mark12.Style = MarkStyle12
        Me.ComboAdrVKPreisgruppe5.RightMark = Mark12
        ScreenTip6.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip6.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip6.FadeColor = System.Drawing.Color.White
        ScreenTip6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip6.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe5.ScreenTip = ScreenTip6
        Me.ComboAdrVKPreisgruppe5.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe5.StickyLabel = StickyLabel6
        ComboBoxStyleList6.ItemStyle = ComboBoxStyleListItem6
        ComboBoxStyle6.ListStyle = ComboBoxStyleList6
        ControlProgressStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle6.FadeColor = System.Drawing.Color.White
        ComboBoxStyle6.ProgressStyle = ControlProgressStyle6
        Me.ComboAdrVKPreisgruppe5.Style = ComboBoxStyle6
        Me.ComboAdrVKPreisgruppe5.TabIndex = 10
        '
        'ComboAdrVKPreisgruppe6
        '
        Me.ComboAdrVKPreisgruppe6.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe6.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe6.Description = Nothing
        Me.ComboAdrVKPreisgruppe6.Enabled = False
        Mark13.Style = MarkStyle13
        Me.ComboAdrVKPreisgruppe6.LeftMark = Mark13
        Me.ComboAdrVKPreisgruppe6.Location = New System.Drawing.Point(196, 414)
        Me.ComboAdrVKPreisgruppe6.Name = "ComboAdrVKPreisgruppe6"
        Me.ComboAdrVKPreisgruppe6.ReadOnly = True
        Mark14.Style = MarkStyle14
        Me.ComboAdrVKPreisgruppe6.RightMark = Mark14
        ScreenTip7.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip7.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip7.FadeColor = System.Drawing.Color.White
        ScreenTip7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip7.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe6.ScreenTip = ScreenTip7
        Me.ComboAdrVKPreisgruppe6.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe6.StickyLabel = StickyLabel7
        ComboBoxStyleList7.ItemStyle = ComboBoxStyleListItem7
        ComboBoxStyle7.ListStyle = ComboBoxStyleList7
        ControlProgressStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle7.FadeColor = System.Drawing.Color.White
        ComboBoxStyle7.ProgressStyle = ControlProgressStyle7
        Me.ComboAdrVKPreisgruppe6.Style = ComboBoxStyle7
        Me.ComboAdrVKPreisgruppe6.TabIndex = 11
        '
        'ComboAdrVKPreisgruppe7
        '
        Me.ComboAdrVKPreisgruppe7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe7.Description = Nothing
        Me.ComboAdrVKPreisgruppe7.Enabled = False
        Mark15.Style = MarkStyle15
        Me.ComboAdrVKPreisgruppe7.LeftMark = Mark15
        Me.ComboAdrVKPreisgruppe7.Location = New System.Drawing.Point(196, 440)
        Me.ComboAdrVKPreisgruppe7.Name = "ComboAdrVKPreisgruppe7"
        Me.ComboAdrVKPreisgruppe7.ReadOnly = True
        Mark16.Style = MarkStyle16
        Me.ComboAdrVKPreisgruppe7.RightMark = Mark16
        ScreenTip8.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip8.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip8.FadeColor = System.Drawing.Color.White
        ScreenTip8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip8.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe7.ScreenTip = ScreenTip8
        Me.ComboAdrVKPreisgruppe7.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe7.StickyLabel = StickyLabel8
        ComboBoxStyleList8.ItemStyle = ComboBoxStyleListItem8
        ComboBoxStyle8.ListStyle = ComboBoxStyleList8
        ControlProgressStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle8.FadeColor = System.Drawing.Color.White
        ComboBoxStyle8.ProgressStyle = ControlProgressStyle8
        Me.ComboAdrVKPreisgruppe7.Style = ComboBoxStyle8
        Me.ComboAdrVKPreisgruppe7.TabIndex = 12
        '
        'ComboAdrVKPreisgruppe8
        '
        Me.ComboAdrVKPreisgruppe8.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe8.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe8.Description = Nothing
        Me.ComboAdrVKPreisgruppe8.Enabled = False
        Mark17.Style = MarkStyle17
        Me.ComboAdrVKPreisgruppe8.LeftMark = Mark17
        Me.ComboAdrVKPreisgruppe8.Location = New System.Drawing.Point(196, 466)
        Me.ComboAdrVKPreisgruppe8.Name = "ComboAdrVKPreisgruppe8"
        Me.ComboAdrVKPreisgruppe8.ReadOnly = True
        Mark18.Style = MarkStyle18
        Me.ComboAdrVKPreisgruppe8.RightMark = Mark18
        ScreenTip9.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip9.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip9.FadeColor = System.Drawing.Color.White
        ScreenTip9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip9.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe8.ScreenTip = ScreenTip9
        Me.ComboAdrVKPreisgruppe8.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe8.StickyLabel = StickyLabel9
        ComboBoxStyleList9.ItemStyle = ComboBoxStyleListItem9
        ComboBoxStyle9.ListStyle = ComboBoxStyleList9
        ControlProgressStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle9.FadeColor = System.Drawing.Color.White
        ComboBoxStyle9.ProgressStyle = ControlProgressStyle9
        Me.ComboAdrVKPreisgruppe8.Style = ComboBoxStyle9
        Me.ComboAdrVKPreisgruppe8.TabIndex = 13
        '
        'ComboAdrVKPreisgruppe9
        '
        Me.ComboAdrVKPreisgruppe9.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAdrVKPreisgruppe9.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAdrVKPreisgruppe9.Description = Nothing
        Me.ComboAdrVKPreisgruppe9.Enabled = False
        Mark19.Style = MarkStyle19
        Me.ComboAdrVKPreisgruppe9.LeftMark = Mark19
        Me.ComboAdrVKPreisgruppe9.Location = New System.Drawing.Point(196, 492)
        Me.ComboAdrVKPreisgruppe9.Name = "ComboAdrVKPreisgruppe9"
        Me.ComboAdrVKPreisgruppe9.ReadOnly = True
        Mark20.Style = MarkStyle20
        Me.ComboAdrVKPreisgruppe9.RightMark = Mark20
        ScreenTip10.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip10.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip10.FadeColor = System.Drawing.Color.White
        ScreenTip10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip10.ForeColor = System.Drawing.Color.Black
        Me.ComboAdrVKPreisgruppe9.ScreenTip = ScreenTip10
        Me.ComboAdrVKPreisgruppe9.Size = New System.Drawing.Size(155, 20)
        Me.ComboAdrVKPreisgruppe9.StickyLabel = StickyLabel10
        ComboBoxStyleList10.ItemStyle = ComboBoxStyleListItem10
        ComboBoxStyle10.ListStyle = ComboBoxStyleList10
        ControlProgressStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle10.FadeColor = System.Drawing.Color.White
        ComboBoxStyle10.ProgressStyle = ControlProgressStyle10
        Me.ComboAdrVKPreisgruppe9.Style = ComboBoxStyle10
        Me.ComboAdrVKPreisgruppe9.TabIndex = 14
        '
        'lblAdrVKPreisgruppe1
        '
        Me.lblAdrVKPreisgruppe1.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe1.Enabled = False
        Me.lblAdrVKPreisgruppe1.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe1.Location = New System.Drawing.Point(20, 284)
        Me.lblAdrVKPreisgruppe1.Name = "lblAdrVKPreisgruppe1"
        Me.lblAdrVKPreisgruppe1.Size = New System.Drawing.Size(170, 20)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe1.Style = LabelStyle2
        Me.lblAdrVKPreisgruppe1.TabIndex = 15
        Me.lblAdrVKPreisgruppe1.TabStop = False
        Me.lblAdrVKPreisgruppe1.Text = "Verkaufspreisgruppe 1"
        Me.lblAdrVKPreisgruppe1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe2
        '
        Me.lblAdrVKPreisgruppe2.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe2.Enabled = False
        Me.lblAdrVKPreisgruppe2.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe2.Location = New System.Drawing.Point(20, 310)
        Me.lblAdrVKPreisgruppe2.Name = "lblAdrVKPreisgruppe2"
        Me.lblAdrVKPreisgruppe2.Size = New System.Drawing.Size(170, 20)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe2.Style = LabelStyle3
        Me.lblAdrVKPreisgruppe2.TabIndex = 16
        Me.lblAdrVKPreisgruppe2.TabStop = False
        Me.lblAdrVKPreisgruppe2.Text = "Verkaufspreisgruppe 2"
        Me.lblAdrVKPreisgruppe2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe3
        '
        Me.lblAdrVKPreisgruppe3.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe3.Enabled = False
        Me.lblAdrVKPreisgruppe3.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe3.Location = New System.Drawing.Point(20, 336)
        Me.lblAdrVKPreisgruppe3.Name = "lblAdrVKPreisgruppe3"
        Me.lblAdrVKPreisgruppe3.Size = New System.Drawing.Size(170, 20)
        LabelStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe3.Style = LabelStyle6
        Me.lblAdrVKPreisgruppe3.TabIndex = 17
        Me.lblAdrVKPreisgruppe3.TabStop = False
        Me.lblAdrVKPreisgruppe3.Text = "Verkaufspreisgruppe 3"
        Me.lblAdrVKPreisgruppe3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe4
        '
        Me.lblAdrVKPreisgruppe4.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe4.Enabled = False
        Me.lblAdrVKPreisgruppe4.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe4.Location = New System.Drawing.Point(20, 362)
        Me.lblAdrVKPreisgruppe4.Name = "lblAdrVKPreisgruppe4"
        Me.lblAdrVKPreisgruppe4.Size = New System.Drawing.Size(170, 20)
        LabelStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe4.Style = LabelStyle7
        Me.lblAdrVKPreisgruppe4.TabIndex = 18
        Me.lblAdrVKPreisgruppe4.TabStop = False
        Me.lblAdrVKPreisgruppe4.Text = "Verkaufspreisgruppe 4"
        Me.lblAdrVKPreisgruppe4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe5
        '
        Me.lblAdrVKPreisgruppe5.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe5.Enabled = False
        Me.lblAdrVKPreisgruppe5.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe5.Location = New System.Drawing.Point(20, 388)
        Me.lblAdrVKPreisgruppe5.Name = "lblAdrVKPreisgruppe5"
        Me.lblAdrVKPreisgruppe5.Size = New System.Drawing.Size(170, 20)
        LabelStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe5.Style = LabelStyle8
        Me.lblAdrVKPreisgruppe5.TabIndex = 19
        Me.lblAdrVKPreisgruppe5.TabStop = False
        Me.lblAdrVKPreisgruppe5.Text = "Verkaufspreisgruppe 5"
        Me.lblAdrVKPreisgruppe5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe6
        '
        Me.lblAdrVKPreisgruppe6.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe6.Enabled = False
        Me.lblAdrVKPreisgruppe6.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe6.Location = New System.Drawing.Point(20, 414)
        Me.lblAdrVKPreisgruppe6.Name = "lblAdrVKPreisgruppe6"
        Me.lblAdrVKPreisgruppe6.Size = New System.Drawing.Size(170, 20)
        LabelStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe6.Style = LabelStyle9
        Me.lblAdrVKPreisgruppe6.TabIndex = 20
        Me.lblAdrVKPreisgruppe6.TabStop = False
        Me.lblAdrVKPreisgruppe6.Text = "Verkaufspreisgruppe 6"
        Me.lblAdrVKPreisgruppe6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe7
        '
        Me.lblAdrVKPreisgruppe7.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe7.Enabled = False
        Me.lblAdrVKPreisgruppe7.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe7.Location = New System.Drawing.Point(20, 440)
        Me.lblAdrVKPreisgruppe7.Name = "lblAdrVKPreisgruppe7"
        Me.lblAdrVKPreisgruppe7.Size = New System.Drawing.Size(170, 20)
        LabelStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe7.Style = LabelStyle10
        Me.lblAdrVKPreisgruppe7.TabIndex = 21
        Me.lblAdrVKPreisgruppe7.TabStop = False
        Me.lblAdrVKPreisgruppe7.Text = "Verkaufspreisgruppe 7"
        Me.lblAdrVKPreisgruppe7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe8
        '
        Me.lblAdrVKPreisgruppe8.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe8.Enabled = False
        Me.lblAdrVKPreisgruppe8.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe8.Location = New System.Drawing.Point(20, 466)
        Me.lblAdrVKPreisgruppe8.Name = "lblAdrVKPreisgruppe8"
        Me.lblAdrVKPreisgruppe8.Size = New System.Drawing.Size(170, 20)
        LabelStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe8.Style = LabelStyle11
        Me.lblAdrVKPreisgruppe8.TabIndex = 22
        Me.lblAdrVKPreisgruppe8.TabStop = False
        Me.lblAdrVKPreisgruppe8.Text = "Verkaufspreisgruppe 8"
        Me.lblAdrVKPreisgruppe8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAdrVKPreisgruppe9
        '
        Me.lblAdrVKPreisgruppe9.BackColor = System.Drawing.Color.Transparent
        Me.lblAdrVKPreisgruppe9.Enabled = False
        Me.lblAdrVKPreisgruppe9.ForeColor = System.Drawing.Color.Black
        Me.lblAdrVKPreisgruppe9.Location = New System.Drawing.Point(20, 492)
        Me.lblAdrVKPreisgruppe9.Name = "lblAdrVKPreisgruppe9"
        Me.lblAdrVKPreisgruppe9.Size = New System.Drawing.Size(170, 20)
        LabelStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdrVKPreisgruppe9.Style = LabelStyle12
        Me.lblAdrVKPreisgruppe9.TabIndex = 23
        Me.lblAdrVKPreisgruppe9.TabStop = False
        Me.lblAdrVKPreisgruppe9.Text = "Verkaufspreisgruppe 9"
        Me.lblAdrVKPreisgruppe9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.Enabled = False
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(16, 169)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(653, 46)
        LabelStyle13.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHinweis.Style = LabelStyle13
        Me.lblHinweis.TabIndex = 24
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "Hier weist man die Verkaufspreisgruppe einer Adresse im büro+ einer 'Benutzergrup" &
    "pe' im Shop zu. Diese Einstellungen hier gelten nur für den Upload von Adressen."
        '
        'LblNichtMehrGültig
        '
        Me.LblNichtMehrGültig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblNichtMehrGültig.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblNichtMehrGültig.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNichtMehrGültig.Location = New System.Drawing.Point(13, 54)
        Me.LblNichtMehrGültig.Name = "LblNichtMehrGültig"
        Me.LblNichtMehrGültig.Size = New System.Drawing.Size(688, 97)
        Me.LblNichtMehrGültig.TabIndex = 25
        Me.LblNichtMehrGültig.Text = "Diese Einstellungen hier sind nicht mehr gültig. Lesen Sie bei Adresse 'büro+ to " &
    "OXID' die Feldliste neu ein - dann haben Sie viel mehr Flexibilität die Benutzer" &
    "gruppen zuzuordnen!"
        '
        'FrmEinstSyncAdresseVKPreise
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 584)
        Me.Controls.Add(Me.LblNichtMehrGültig)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe9)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe8)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe7)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe6)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe5)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe4)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe3)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe2)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe1)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe9)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe8)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe7)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe6)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe5)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe4)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe3)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe2)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe1)
        Me.Controls.Add(Me.ComboAdrVKPreisgruppe0)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblBPHinweis)
        Me.Controls.Add(Me.lblAdrVKPreisgruppe0)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstSyncAdresseVKPreise"
        Me.Text = "VK Preiszuordnung"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblAdrVKPreisgruppe0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAdrVKPreisgruppe9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAdrVKPreisgruppe9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelOben As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents Label1 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBPHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe0 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboAdrVKPreisgruppe9 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe8 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe7 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe6 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe5 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe4 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe3 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe2 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe1 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboAdrVKPreisgruppe0 As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblAdrVKPreisgruppe9 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe8 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe7 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe6 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe5 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe4 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe3 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe2 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAdrVKPreisgruppe1 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents LblNichtMehrGültig As Label
End Class
