' Stand-in for PureComponents.EntrySet.Lists.LightGrid (PureComponents EntrySet grid) and its row,
' cell and column objects. This is not PureComponents: the grid is a WinForms DataGridView (property
' Grid) with a header line (HeaderText) above and a status line (StatusRowText) below. DataSource
' binds a DataTable at once (DataBind binds it if that has not happened yet); columns come from the
' table, or from Columns.Add with ColumnBinding.ValueMember naming the table column. Rows(i).Cells(j)
' reach the DataGridView's cells; a cell's ImageIndex draws that image of ImageList before its text.
' CellClick, CellDoubleClick, RowSelected (a selection changed by mouse or keyboard, raised after
' CellClick) and RowsChange (rows added or removed; Row is Nothing unless exactly one row was added)
' come from the DataGridView's own events and, for a bound grid, from its bound list.
Imports System.ComponentModel

Namespace PureComponents.EntrySet.Lists

    Public Class LightGrid
        Inherits System.Windows.Forms.UserControl
        Implements ISupportInitialize

#Region "Ereignisse"
        Public Class CellClickEventArgs
            Inherits EventArgs

            Private ReadOnly mZelle As LightGridCell

            Public Sub New(cell As LightGridCell)
                mZelle = cell
            End Sub

            Public ReadOnly Property Cell As LightGridCell
                Get
                    Return mZelle
                End Get
            End Property
        End Class

        Public Class CellDoubleClickEventArgs
            Inherits EventArgs

            Private ReadOnly mZelle As LightGridCell

            Public Sub New(cell As LightGridCell)
                mZelle = cell
            End Sub

            Public ReadOnly Property Cell As LightGridCell
                Get
                    Return mZelle
                End Get
            End Property
        End Class

        Public Class RowSelectedEventArgs
            Inherits EventArgs

            Private ReadOnly mZelle As LightGridCell

            Public Sub New(cell As LightGridCell)
                mZelle = cell
            End Sub

            Public ReadOnly Property Cell As LightGridCell
                Get
                    Return mZelle
                End Get
            End Property
        End Class

        Public Class ChangeEventArgs
            Inherits EventArgs

            Private ReadOnly mZeile As LightGridRow

            Public Sub New(row As LightGridRow)
                mZeile = row
            End Sub

            Public ReadOnly Property Row As LightGridRow
                Get
                    Return mZeile
                End Get
            End Property
        End Class

        Public Event CellClick(source As Object, e As CellClickEventArgs)
        Public Event CellDoubleClick(source As Object, e As CellDoubleClickEventArgs)
        Public Event RowSelected(sender As Object, e As RowSelectedEventArgs)
        Public Event RowsChange(source As Object, e As ChangeEventArgs)
#End Region

        Private WithEvents mGrid As LightGridAnsicht
        Private ReadOnly mKopf As System.Windows.Forms.Label
        Private ReadOnly mStatus As System.Windows.Forms.Label
        Private ReadOnly mSpalten As LightGridColumnCollection
        Private ReadOnly mZeilen As LightGridRowCollection
        Private mDatenquelle As Object
        Private mStyle As LightGridStyle = New LightGridStyle()
        Private mBilder As ImageList
        ' Cell images: key is the DataRow of a bound row (so a re-sort keeps them), else the grid row.
        Private ReadOnly mZellBilder As New Dictionary(Of Object, Dictionary(Of Integer, Integer))

        ' > 0 while the grid changes the selection itself: no RowSelected for that.
        Private mStumm As Integer
        ' > 0 while a key is processed; True while a mouse button is down on the grid.
        Private mEingabe As Integer
        Private mMaus As Boolean
        ' The user changed the selection; RowSelected is still to be raised.
        Private mAuswahlOffen As Boolean

        Private mSelectionMode As LightGridSelectionMode = LightGridSelectionMode.Cell
        Private mAllowSorting As Boolean = True
        Private mShowAlternateRows As Boolean
        Private mShowGridHeader As Boolean = True
        Private mShowStatusRow As Boolean = True
        Private mCellWordWrap As Boolean
        Private mStatusRowMode As LightGridStatusRowMode = LightGridStatusRowMode.ShowAlways

        Public Sub New()
            MyBase.New()
            mGrid = New LightGridAnsicht(Me)
            mGrid.Dock = DockStyle.Fill
            ' Own binding context: the grid binds its DataSource even before it sits on a form.
            mGrid.BindingContext = New BindingContext()
            mGrid.AllowUserToAddRows = False
            mGrid.AllowUserToDeleteRows = True
            mGrid.AllowUserToResizeColumns = True
            mGrid.AllowUserToResizeRows = True
            mGrid.AutoGenerateColumns = True
            mGrid.BackgroundColor = SystemColors.Window
            mGrid.BorderStyle = System.Windows.Forms.BorderStyle.None
            mGrid.MultiSelect = False
            mGrid.SelectionMode = DataGridViewSelectionMode.CellSelect

            mKopf = New System.Windows.Forms.Label()
            mKopf.Dock = DockStyle.Top
            mKopf.Height = 22
            mKopf.TextAlign = ContentAlignment.MiddleLeft
            mKopf.BackColor = SystemColors.ActiveCaption
            mKopf.ForeColor = SystemColors.ActiveCaptionText
            mKopf.Padding = New Padding(4, 0, 0, 0)

            mStatus = New System.Windows.Forms.Label()
            mStatus.Dock = DockStyle.Bottom
            mStatus.Height = 20
            mStatus.TextAlign = ContentAlignment.MiddleLeft
            mStatus.BackColor = SystemColors.Control
            mStatus.Padding = New Padding(4, 0, 0, 0)

            ' Docking runs from the last added control: status line, header line, then the grid.
            Controls.Add(mGrid)
            Controls.Add(mKopf)
            Controls.Add(mStatus)
            Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

            mSpalten = New LightGridColumnCollection(Me)
            mZeilen = New LightGridRowCollection(Me)
            KopfUndStatusZeigen()
        End Sub

        ''' <summary>The DataGridView that shows the rows (for colouring cells and column layout).</summary>
        Public ReadOnly Property Grid As DataGridView
            Get
                Return mGrid
            End Get
        End Property

        Friend ReadOnly Property Ansicht As DataGridView
            Get
                Return mGrid
            End Get
        End Property

#Region "Daten"
        Public Property DataSource As Object
            Get
                Return mDatenquelle
            End Get
            Set(value As Object)
                mDatenquelle = value
                If mGrid.DataSource IsNot value OrElse value Is Nothing Then Binden()
            End Set
        End Property

        ''' <summary>
        ''' Only stored in this stub: setting DataSource binds at once whatever AutoBinding holds,
        ''' so data set with AutoBinding False is already shown before any call to DataBind.
        ''' </summary>
        Public Property AutoBinding As Boolean

        ''' <summary>Binds DataSource if the grid does not show it yet, else redraws.</summary>
        Public Sub DataBind()
            If mGrid.DataSource IsNot mDatenquelle Then
                Binden()
            Else
                mGrid.Refresh()
            End If
        End Sub

        Private Sub Binden()
            mStumm += 1
            Try
                ListeLoesen()
                mZellBilder.Clear()
                StilAnwenden()
                If mDatenquelle Is Nothing Then
                    mGrid.DataSource = Nothing
                Else
                    mGrid.AutoGenerateColumns = Not mSpalten.HatEigene()
                    mGrid.DataSource = mDatenquelle
                    ListeVerbinden()
                    SortierungAnwenden()
                    If AllowAutomaticColumnResizing Then
                        Try
                            mGrid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
                        Catch ex As Exception
                        End Try
                    End If
                End If
                mGrid.ClearSelection()
            Finally
                mStumm -= 1
            End Try
        End Sub

        ' RowsChange of a bound grid comes from the bound list: the DataGridView does not report
        ' every row it adds for its source (Mono's does not at all).
        Private mListe As CurrencyManager

        Private Sub ListeVerbinden()
            Try
                mListe = TryCast(mGrid.BindingContext(mDatenquelle, mGrid.DataMember), CurrencyManager)
            Catch ex As Exception
                mListe = Nothing
            End Try
            If mListe IsNot Nothing Then AddHandler mListe.ListChanged, AddressOf Liste_ListChanged
        End Sub

        Private Sub ListeLoesen()
            If mListe IsNot Nothing Then RemoveHandler mListe.ListChanged, AddressOf Liste_ListChanged
            mListe = Nothing
        End Sub

        Private Sub Liste_ListChanged(sender As Object, e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.ItemAdded
                    If e.NewIndex >= 0 AndAlso e.NewIndex < mGrid.Rows.Count Then
                        RaiseEvent RowsChange(Me, New ChangeEventArgs(New LightGridRow(Me, e.NewIndex)))
                    ElseIf IsHandleCreated Then
                        ' The grid has not added the row yet: report it once it has.
                        Dim Nr As Integer = e.NewIndex
                        BeginInvoke(New MethodInvoker(Sub() ZeileHinzugefuegtMelden(Nr)))
                    Else
                        RaiseEvent RowsChange(Me, New ChangeEventArgs(Nothing))
                    End If
                Case ListChangedType.ItemDeleted, ListChangedType.Reset
                    RaiseEvent RowsChange(Me, New ChangeEventArgs(Nothing))
            End Select
        End Sub

        Private Sub ZeileHinzugefuegtMelden(nr As Integer)
            RaiseEvent RowsChange(Me, New ChangeEventArgs(If(nr >= 0 AndAlso nr < mGrid.Rows.Count, New LightGridRow(Me, nr), Nothing)))
        End Sub

        Private Sub SortierungAnwenden()
            For Each Spalte As LightGridColumn In mSpalten
                If Spalte.IsSorted AndAlso Spalte.Spalte.DataPropertyName <> "" Then
                    Try
                        mGrid.Sort(Spalte.Spalte, If(Spalte.LastSortState = SortDirection.Descending,
                                                     ListSortDirection.Descending, ListSortDirection.Ascending))
                    Catch ex As Exception
                    End Try
                    Exit For
                End If
            Next
        End Sub

        Public ReadOnly Property Columns As LightGridColumnCollection
            Get
                Return mSpalten
            End Get
        End Property

        Public ReadOnly Property Rows As LightGridRowCollection
            Get
                Return mZeilen
            End Get
        End Property

        Public Property CurrentRow As LightGridRow
            Get
                If mGrid.CurrentCell Is Nothing OrElse mGrid.CurrentCell.RowIndex < 0 Then Return Nothing
                Return New LightGridRow(Me, mGrid.CurrentCell.RowIndex)
            End Get
            Set(value As LightGridRow)
                mStumm += 1
                Try
                    If value Is Nothing Then
                        mGrid.CurrentCell = Nothing
                    Else
                        For Each Spalte As DataGridViewColumn In mGrid.Columns
                            If Spalte.Visible Then
                                mGrid.CurrentCell = mGrid.Rows(value.Index).Cells(Spalte.Index)
                                Exit For
                            End If
                        Next
                    End If
                Finally
                    mStumm -= 1
                End Try
            End Set
        End Property

        Public Sub ScrollToRow(index As Integer)
            If index < 0 OrElse index >= mGrid.Rows.Count Then Return
            Try
                mGrid.FirstDisplayedScrollingRowIndex = index
            Catch ex As Exception
                ' Hidden rows or a grid without a size cannot be scrolled to.
            End Try
        End Sub

        Public Property ImageList As ImageList
            Get
                Return mBilder
            End Get
            Set(value As ImageList)
                mBilder = value
                mGrid.Invalidate()
            End Set
        End Property

        Friend Function BildIndex(zeile As Integer, spalte As Integer) As Integer
            If mZellBilder.Count = 0 Then Return -1
            Dim Bilder As Dictionary(Of Integer, Integer) = Nothing
            Dim Nr As Integer
            If mZellBilder.TryGetValue(ZeilenSchluessel(zeile), Bilder) AndAlso Bilder.TryGetValue(spalte, Nr) Then Return Nr
            Return -1
        End Function

        Friend Sub BildSetzen(zeile As Integer, spalte As Integer, nr As Integer)
            Dim Schluessel As Object = ZeilenSchluessel(zeile)
            Dim Bilder As Dictionary(Of Integer, Integer) = Nothing
            If Not mZellBilder.TryGetValue(Schluessel, Bilder) Then
                Bilder = New Dictionary(Of Integer, Integer)
                mZellBilder(Schluessel) = Bilder
            End If
            Bilder(spalte) = nr
            mGrid.InvalidateCell(spalte, zeile)
        End Sub

        Private Function ZeilenSchluessel(zeilenNr As Integer) As Object
            Dim GridZeile As DataGridViewRow = mGrid.Rows(zeilenNr)
            Dim Datensatz As DataRowView = TryCast(GridZeile.DataBoundItem, DataRowView)
            If Datensatz IsNot Nothing Then Return Datensatz.Row
            Return GridZeile
        End Function

        ''' <summary>Draws a cell that has an image: image on the left, the cell text after it.</summary>
        Private Sub ZelleMalen(e As DataGridViewCellPaintingEventArgs)
            If mZellBilder.Count = 0 OrElse mBilder Is Nothing Then Return
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Try
                Dim Nr As Integer = BildIndex(e.RowIndex, e.ColumnIndex)
                If Nr < 0 OrElse Nr >= mBilder.Images.Count Then Return
                Dim Bild As Image = mBilder.Images(Nr)
                Dim Markiert As Boolean = (e.State And DataGridViewElementStates.Selected) <> 0
                e.PaintBackground(e.ClipBounds, Markiert)
                Dim r As Rectangle = e.CellBounds
                Dim y As Integer = r.Top + Math.Max(0, (r.Height - Bild.Height) \ 2)
                e.Graphics.DrawImage(Bild, r.Left + 2, y, Bild.Width, Bild.Height)
                Dim TextFlaeche As New Rectangle(r.Left + Bild.Width + 6, r.Top, Math.Max(0, r.Width - Bild.Width - 8), r.Height)
                Dim Farbe As Color = If(Markiert, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
                TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), e.CellStyle.Font, TextFlaeche, Farbe,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                e.Handled = True
            Catch ex As Exception
                ' The cell keeps the grid's own painting.
            End Try
        End Sub

        Friend Sub ZelleWaehlen(zeile As Integer, spalte As Integer, wert As Boolean)
            mStumm += 1
            Try
                If wert AndAlso Not mGrid.MultiSelect Then mGrid.ClearSelection()
                mGrid.Rows(zeile).Cells(spalte).Selected = wert
            Catch ex As InvalidOperationException
                ' A cell of a hidden column cannot be selected.
            Finally
                mStumm -= 1
            End Try
        End Sub

        Friend Sub AuswahlLeeren()
            mStumm += 1
            Try
                mGrid.ClearSelection()
            Finally
                mStumm -= 1
            End Try
        End Sub

        Friend Sub ZeilenLeeren()
            mStumm += 1
            Try
                mZellBilder.Clear()
                If mGrid.DataSource IsNot Nothing Then
                    ' A bound grid is emptied by letting go of its source; the data stays.
                    ListeLoesen()
                    mDatenquelle = Nothing
                    mGrid.DataSource = Nothing
                End If
                mGrid.Rows.Clear()
            Finally
                mStumm -= 1
            End Try
        End Sub

        Friend Sub ZeileEntfernen(index As Integer)
            mStumm += 1
            Try
                Dim Datensatz As DataRowView = TryCast(mGrid.Rows(index).DataBoundItem, DataRowView)
                If Datensatz IsNot Nothing Then
                    Datensatz.Delete()
                Else
                    mGrid.Rows.RemoveAt(index)
                End If
            Finally
                mStumm -= 1
            End Try
        End Sub
#End Region

#Region "Darstellung"
        Public Property HeaderText As String
            Get
                Return mKopf.Text
            End Get
            Set(value As String)
                mKopf.Text = value
            End Set
        End Property

        Public Property StatusRowText As String
            Get
                Return mStatus.Text
            End Get
            Set(value As String)
                mStatus.Text = value
                KopfUndStatusZeigen()
            End Set
        End Property

        Public Property ShowGridHeader As Boolean
            Get
                Return mShowGridHeader
            End Get
            Set(value As Boolean)
                mShowGridHeader = value
                KopfUndStatusZeigen()
            End Set
        End Property

        Public Property ShowStatusRow As Boolean
            Get
                Return mShowStatusRow
            End Get
            Set(value As Boolean)
                mShowStatusRow = value
                KopfUndStatusZeigen()
            End Set
        End Property

        Public Property StatusRowMode As LightGridStatusRowMode
            Get
                Return mStatusRowMode
            End Get
            Set(value As LightGridStatusRowMode)
                mStatusRowMode = value
                KopfUndStatusZeigen()
            End Set
        End Property

        Private Sub KopfUndStatusZeigen()
            mKopf.Visible = mShowGridHeader
            mStatus.Visible = mShowStatusRow AndAlso
                (mStatusRowMode = LightGridStatusRowMode.ShowAlways OrElse Not String.IsNullOrEmpty(mStatus.Text))
        End Sub

        Public Property ShowColumnHeader As Boolean
            Get
                Return mGrid.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                mGrid.ColumnHeadersVisible = value
            End Set
        End Property

        Public Property ShowRowHeader As Boolean
            Get
                Return mGrid.RowHeadersVisible
            End Get
            Set(value As Boolean)
                mGrid.RowHeadersVisible = value
            End Set
        End Property

        Public Property ShowAlternateRows As Boolean
            Get
                Return mShowAlternateRows
            End Get
            Set(value As Boolean)
                mShowAlternateRows = value
                StilAnwenden()
            End Set
        End Property

        Public Property CellWordWrap As Boolean
            Get
                Return mCellWordWrap
            End Get
            Set(value As Boolean)
                mCellWordWrap = value
                mGrid.DefaultCellStyle.WrapMode = If(value, DataGridViewTriState.True, DataGridViewTriState.False)
                mGrid.AutoSizeRowsMode = If(value, DataGridViewAutoSizeRowsMode.AllCells, DataGridViewAutoSizeRowsMode.None)
            End Set
        End Property

        ' Rows of the real grid that this stand-in does not draw; the settings are kept.
        Public Property ShowFilterRow As Boolean = True
        Public Property ShowFxRow As Boolean
        Public Property ShowFxText As Boolean = True
        Public Property ShowInsertRow As Boolean = True
        Public Property ShowListNavigator As Boolean = True
        Public Property ShowSelectedCellBorder As Boolean = True
        Public Property ShowTotalRow As Boolean = True
        Public Property AllowBanding As Boolean
        Public Property AllowFixedColumnChange As Boolean = True
        Public Property AllowAutomaticColumnResizing As Boolean
        Public Property ImageResources As LightGridImageResources = New LightGridImageResources()
        Public Property Localization As LightGridLocalization = New LightGridLocalization()

        Public Property Style As LightGridStyle
            Get
                Return mStyle
            End Get
            Set(value As LightGridStyle)
                mStyle = If(value, New LightGridStyle())
                StilAnwenden()
            End Set
        End Property

        ''' <summary>Row height, alternating row colour and header height from Style.</summary>
        Private Sub StilAnwenden()
            Dim Liste As LightGridListStyle = mStyle.ListStyle
            If Liste IsNot Nothing Then
                If Liste.RowHeight > 0 Then mGrid.RowTemplate.Height = Liste.RowHeight
                If mShowAlternateRows AndAlso Not Liste.AlternatingRowBackColor.IsEmpty Then
                    mGrid.AlternatingRowsDefaultCellStyle.BackColor = Liste.AlternatingRowBackColor
                Else
                    mGrid.AlternatingRowsDefaultCellStyle.BackColor = Color.Empty
                End If
            End If
            If mStyle.GridHeaderStyle IsNot Nothing AndAlso mStyle.GridHeaderStyle.Height > 0 Then
                mKopf.Height = mStyle.GridHeaderStyle.Height
            End If
        End Sub

        Public Property SelectionMode As LightGridSelectionMode
            Get
                Return mSelectionMode
            End Get
            Set(value As LightGridSelectionMode)
                mSelectionMode = value
                Dim Zeilenweise As Boolean = (value And (LightGridSelectionMode.FullRow Or LightGridSelectionMode.MultiRow Or LightGridSelectionMode.RowSelect)) <> 0
                mGrid.SelectionMode = If(Zeilenweise, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.CellSelect)
                mGrid.MultiSelect = (value And (LightGridSelectionMode.MultiRow Or LightGridSelectionMode.RowSelect)) <> 0
            End Set
        End Property

        Public Property AllowColumnWidthChange As Boolean
            Get
                Return mGrid.AllowUserToResizeColumns
            End Get
            Set(value As Boolean)
                mGrid.AllowUserToResizeColumns = value
            End Set
        End Property

        Public Property AllowRowHeightChange As Boolean
            Get
                Return mGrid.AllowUserToResizeRows
            End Get
            Set(value As Boolean)
                mGrid.AllowUserToResizeRows = value
            End Set
        End Property

        Public Property AllowDeleting As Boolean
            Get
                Return mGrid.AllowUserToDeleteRows
            End Get
            Set(value As Boolean)
                mGrid.AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return Not mGrid.ReadOnly
            End Get
            Set(value As Boolean)
                mGrid.ReadOnly = Not value
            End Set
        End Property

        Public Property AllowSorting As Boolean
            Get
                Return mAllowSorting
            End Get
            Set(value As Boolean)
                mAllowSorting = value
                For Each Spalte As DataGridViewColumn In mGrid.Columns
                    Spalte.SortMode = If(value, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
                Next
            End Set
        End Property

        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            MyBase.OnContextMenuStripChanged(e)
            mGrid.ContextMenuStrip = Me.ContextMenuStrip
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            mGrid.Focus()
        End Sub
#End Region

#Region "Ereignisse des DataGridView"
        Private Sub mGrid_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles mGrid.CellClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                RaiseEvent CellClick(Me, New CellClickEventArgs(New LightGridCell(Me, e.RowIndex, e.ColumnIndex)))
            End If
            If mAuswahlOffen Then AuswahlMelden()
        End Sub

        ' CellMouseDoubleClick, not CellDoubleClick: Mono's CellDoubleClick looks at where the
        ' pointer is now instead of where the double click was.
        Private Sub mGrid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles mGrid.CellMouseDoubleClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso e.Button = MouseButtons.Left Then
                RaiseEvent CellDoubleClick(Me, New CellDoubleClickEventArgs(New LightGridCell(Me, e.RowIndex, e.ColumnIndex)))
            End If
        End Sub

        Private Sub mGrid_SelectionChanged(sender As Object, e As EventArgs) Handles mGrid.SelectionChanged
            If mStumm > 0 Then Return
            If mEingabe > 0 OrElse mMaus Then mAuswahlOffen = True
        End Sub

        Private Sub mGrid_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles mGrid.RowsAdded
            If mListe IsNot Nothing Then Return
            RaiseEvent RowsChange(Me, New ChangeEventArgs(If(e.RowCount = 1, New LightGridRow(Me, e.RowIndex), Nothing)))
        End Sub

        Private Sub mGrid_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles mGrid.RowsRemoved
            If mListe IsNot Nothing Then Return
            RaiseEvent RowsChange(Me, New ChangeEventArgs(Nothing))
        End Sub

        Private Sub mGrid_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles mGrid.ColumnAdded
            LightGridColumn.Huelle(e.Column)
            e.Column.SortMode = If(mAllowSorting, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
        End Sub

        Private Sub mGrid_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles mGrid.DataError
            e.ThrowException = False
            ' A value typed into a cell that its column cannot take is refused with a message.
            If (e.Context And DataGridViewDataErrorContexts.Commit) <> 0 AndAlso e.Exception IsNot Nothing Then
                MessageBox.Show(e.Exception.Message, Me.HeaderText, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Sub

        Private Sub mGrid_MouseWheel(sender As Object, e As MouseEventArgs) Handles mGrid.MouseWheel
            OnMouseWheel(e)
        End Sub

        Private Sub MausLos()
            mMaus = False
            ' CellClick may still follow this mouse-up; RowSelected comes after it.
            If mAuswahlOffen AndAlso IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf OffeneAuswahlMelden))
        End Sub

        Private Sub OffeneAuswahlMelden()
            If mAuswahlOffen Then AuswahlMelden()
        End Sub

        Private Sub EingabeEnde()
            mEingabe -= 1
            If mEingabe = 0 AndAlso mAuswahlOffen AndAlso Not mMaus Then AuswahlMelden()
        End Sub

        Private Sub AuswahlMelden()
            mAuswahlOffen = False
            Dim Zelle As DataGridViewCell = mGrid.CurrentCell
            If Zelle Is Nothing OrElse Zelle.RowIndex < 0 Then Return
            RaiseEvent RowSelected(Me, New RowSelectedEventArgs(New LightGridCell(Me, Zelle.RowIndex, Zelle.ColumnIndex)))
        End Sub
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            CType(mGrid, ISupportInitialize).BeginInit()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            CType(mGrid, ISupportInitialize).EndInit()
        End Sub

        ''' <summary>The DataGridView underneath; it tells the LightGrid about mouse and keyboard input.</summary>
        Private NotInheritable Class LightGridAnsicht
            Inherits DataGridView

            Private ReadOnly mBesitzer As LightGrid

            Public Sub New(besitzer As LightGrid)
                MyBase.New()
                mBesitzer = besitzer
                DoubleBuffered = True
            End Sub

            Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
                mBesitzer.mMaus = True
                MyBase.OnMouseDown(e)
            End Sub

            Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
                MyBase.OnMouseUp(e)
                mBesitzer.MausLos()
            End Sub

            Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
                mBesitzer.mEingabe += 1
                Try
                    MyBase.OnKeyDown(e)
                Finally
                    mBesitzer.EingabeEnde()
                End Try
            End Sub

            Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
                mBesitzer.mEingabe += 1
                Try
                    Return MyBase.ProcessDialogKey(keyData)
                Finally
                    mBesitzer.EingabeEnde()
                End Try
            End Function

            ' While a cell is edited (a second click on the current cell), the arrow keys reach the grid here.
            Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
                mBesitzer.mEingabe += 1
                Try
                    Return MyBase.ProcessKeyPreview(m)
                Finally
                    mBesitzer.EingabeEnde()
                End Try
            End Function

            Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
                MyBase.OnCellPainting(e)
                If Not e.Handled Then mBesitzer.ZelleMalen(e)
            End Sub
        End Class
    End Class

    ''' <summary>A cell: row and column index into the grid.</summary>
    Public Class LightGridCell
        Private ReadOnly mBesitzer As LightGrid
        Private ReadOnly mZeile As Integer
        Private ReadOnly mSpalte As Integer

        Friend Sub New(besitzer As LightGrid, zeile As Integer, spalte As Integer)
            mBesitzer = besitzer
            mZeile = zeile
            mSpalte = spalte
        End Sub

        Public ReadOnly Property Row As LightGridRow
            Get
                Return New LightGridRow(mBesitzer, mZeile)
            End Get
        End Property

        Public ReadOnly Property Column As LightGridColumn
            Get
                Return mBesitzer.Columns(mSpalte)
            End Get
        End Property

        ''' <summary>The cell's value as text; Nothing for an empty (DBNull) value.</summary>
        Public ReadOnly Property Text As String
            Get
                Dim Wert As Object = mBesitzer.Ansicht.Rows(mZeile).Cells(mSpalte).Value
                If Wert Is Nothing OrElse TypeOf Wert Is DBNull Then Return Nothing
                Return Convert.ToString(Wert)
            End Get
        End Property

        ''' <summary>Index into the grid's ImageList of the image drawn in this cell; -1 for none.</summary>
        Public Property ImageIndex As Integer
            Get
                Return mBesitzer.BildIndex(mZeile, mSpalte)
            End Get
            Set(value As Integer)
                mBesitzer.BildSetzen(mZeile, mSpalte, value)
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return mBesitzer.Ansicht.Rows(mZeile).Cells(mSpalte).Selected
            End Get
            Set(value As Boolean)
                mBesitzer.ZelleWaehlen(mZeile, mSpalte, value)
            End Set
        End Property
    End Class

    Public Class LightGridCellCollection
        Private ReadOnly mBesitzer As LightGrid
        Private ReadOnly mZeile As Integer

        Friend Sub New(besitzer As LightGrid, zeile As Integer)
            mBesitzer = besitzer
            mZeile = zeile
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mBesitzer.Ansicht.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As LightGridCell
            Get
                Return New LightGridCell(mBesitzer, mZeile, index)
            End Get
        End Property
    End Class

    Public Class LightGridRow
        Private ReadOnly mBesitzer As LightGrid
        Private ReadOnly mIndex As Integer

        Friend Sub New(besitzer As LightGrid, index As Integer)
            mBesitzer = besitzer
            mIndex = index
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return mIndex
            End Get
        End Property

        Public ReadOnly Property Cells As LightGridCellCollection
            Get
                Return New LightGridCellCollection(mBesitzer, mIndex)
            End Get
        End Property

        ''' <summary>True if the row or one of its cells is selected.</summary>
        Public ReadOnly Property Selected As Boolean
            Get
                Dim Zeile As DataGridViewRow = mBesitzer.Ansicht.Rows(mIndex)
                If Zeile.Selected Then Return True
                For Each Zelle As DataGridViewCell In Zeile.Cells
                    If Zelle.Selected Then Return True
                Next
                Return False
            End Get
        End Property
    End Class

    Public Class LightGridRowCollection
        Private ReadOnly mBesitzer As LightGrid

        Friend Sub New(besitzer As LightGrid)
            mBesitzer = besitzer
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Dim Anzahl As Integer = mBesitzer.Ansicht.Rows.Count
                If mBesitzer.Ansicht.AllowUserToAddRows Then Anzahl -= 1
                Return Math.Max(0, Anzahl)
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As LightGridRow
            Get
                Return New LightGridRow(mBesitzer, index)
            End Get
        End Property

        ''' <summary>Indices of the selected rows (a row counts if any of its cells is selected), ascending.</summary>
        Public ReadOnly Property SelectedIndicies As List(Of Integer)
            Get
                Dim Liste As New List(Of Integer)
                For Each Zeile As DataGridViewRow In mBesitzer.Ansicht.SelectedRows
                    If Zeile.Index >= 0 AndAlso Not Liste.Contains(Zeile.Index) Then Liste.Add(Zeile.Index)
                Next
                For Each Zelle As DataGridViewCell In mBesitzer.Ansicht.SelectedCells
                    If Zelle.RowIndex >= 0 AndAlso Not Liste.Contains(Zelle.RowIndex) Then Liste.Add(Zelle.RowIndex)
                Next
                Liste.Sort()
                Return Liste
            End Get
        End Property

        ''' <summary>Empties the grid; a bound grid lets go of its DataSource (the data itself stays).</summary>
        Public Sub Clear()
            mBesitzer.ZeilenLeeren()
        End Sub

        Public Sub ClearSelection()
            mBesitzer.AuswahlLeeren()
        End Sub

        ''' <summary>Removes a row; in a bound grid its data row is deleted from the table.</summary>
        Public Sub RemoveAt(index As Integer)
            mBesitzer.ZeileEntfernen(index)
        End Sub
    End Class

    Public Class LightGridColumnBinding
        Private ReadOnly mSpalte As LightGridColumn

        Friend Sub New(spalte As LightGridColumn)
            mSpalte = spalte
        End Sub

        ''' <summary>Name of the DataSource column the grid column shows.</summary>
        Public Property ValueMember As String
            Get
                Return mSpalte.Spalte.DataPropertyName
            End Get
            Set(value As String)
                mSpalte.Spalte.DataPropertyName = value
            End Set
        End Property

        Public Property DisplayMember As String
    End Class

    ''' <summary>A grid column; wraps a DataGridViewColumn (its Tag points back here).</summary>
    Public Class LightGridColumn
        Friend ReadOnly Spalte As DataGridViewColumn
        ' True for a column the program added through Columns.Add.
        Friend Eigen As Boolean
        Private ReadOnly mBindung As LightGridColumnBinding

        Public Sub New(name As String)
            Spalte = New DataGridViewTextBoxColumn()
            Spalte.Name = name
            Spalte.HeaderText = name
            Spalte.DataPropertyName = name
            Spalte.Tag = Me
            mBindung = New LightGridColumnBinding(Me)
        End Sub

        Private Sub New(spalte As DataGridViewColumn)
            Me.Spalte = spalte
            spalte.Tag = Me
            mBindung = New LightGridColumnBinding(Me)
        End Sub

        Friend Shared Function Huelle(spalte As DataGridViewColumn) As LightGridColumn
            Dim Vorhanden As LightGridColumn = TryCast(spalte.Tag, LightGridColumn)
            If Vorhanden IsNot Nothing Then Return Vorhanden
            Return New LightGridColumn(spalte)
        End Function

        Public Property Text As String
            Get
                Return Spalte.HeaderText
            End Get
            Set(value As String)
                Spalte.HeaderText = value
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return Spalte.Width
            End Get
            Set(value As Integer)
                ' DataGridView columns are at least 2 pixels wide.
                If value < Spalte.MinimumWidth Then Spalte.MinimumWidth = Math.Max(2, value)
                Spalte.Width = Math.Max(Spalte.MinimumWidth, value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Spalte.Visible
            End Get
            Set(value As Boolean)
                Spalte.Visible = value
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return Spalte.ReadOnly
            End Get
            Set(value As Boolean)
                Spalte.ReadOnly = value
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return Spalte.Index
            End Get
        End Property

        Public ReadOnly Property ColumnBinding As LightGridColumnBinding
            Get
                Return mBindung
            End Get
        End Property

        Public Property DataType As LightGridColumnDataType
        ''' <summary>The grid sorts by the first column with IsSorted when it binds its DataSource.</summary>
        Public Property IsSorted As Boolean
        ''' <summary>
        ''' IsSorted and LastSortState are read only when the grid binds its DataSource; a sort
        ''' started by clicking a column header is done by the DataGridView alone and changes
        ''' neither property in this stub.
        ''' </summary>
        Public Property LastSortState As SortDirection
        Public Property AllowFilterMenu As Boolean = True
        ''' <summary>
        ''' Only stored in this stub: no image is drawn in the column header, unlike the library's
        ''' column image; here images are drawn only in cells, through LightGridCell.ImageIndex and
        ''' the grid's ImageList.
        ''' </summary>
        Public Property ImageIndex As Integer = -1
    End Class

    Public Class LightGridColumnCollection
        Implements IEnumerable(Of LightGridColumn)

        Private ReadOnly mBesitzer As LightGrid

        Friend Sub New(besitzer As LightGrid)
            mBesitzer = besitzer
        End Sub

        Public Sub Add(column As LightGridColumn)
            column.Eigen = True
            mBesitzer.Ansicht.Columns.Add(column.Spalte)
        End Sub

        Public Sub Clear()
            mBesitzer.Ansicht.Columns.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mBesitzer.Ansicht.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As LightGridColumn
            Get
                Return LightGridColumn.Huelle(mBesitzer.Ansicht.Columns(index))
            End Get
        End Property

        Friend Function HatEigene() As Boolean
            For Each Spalte As LightGridColumn In Me
                If Spalte.Eigen Then Return True
            Next
            Return False
        End Function

        Public Function GetEnumerator() As IEnumerator(Of LightGridColumn) Implements IEnumerable(Of LightGridColumn).GetEnumerator
            Dim Liste As New List(Of LightGridColumn)
            For Each Spalte As DataGridViewColumn In mBesitzer.Ansicht.Columns
                Liste.Add(LightGridColumn.Huelle(Spalte))
            Next
            Return Liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace
