' Stand-in for combit List & Label 19 (assembly combit.ListLabel19). This is not List & Label: no
' report is designed, printed or exported. The program uses List & Label only as a formula
' engine (Fields/Variables + EvaluateExpression, see Formelauswertung.vb) and as a formula edit
' dialog (Core.LlDlgEditLine); this stand-in keeps those members, written from the program's
' calls. A formula in error throws ListLabelException; the callers catch it.
Imports System.Drawing
Imports System.Windows.Forms

Namespace combit.ListLabel19

    ''' <summary>Options for LlCore.LlSetOption. The numbers are the stand-in's own.</summary>
    Public Enum LlOption
        HelpAvailable = 8
        SortVariables = 9
        DialogStyle = 100
        DialogPreviewStyle = 101
    End Enum

    ''' <summary>Field type passed to the formula dialog. The program also passes other flag
    ''' values through CType; the stand-in keeps them as they are.</summary>
    Public Enum LlFieldType
        Text = 1
        [Boolean] = 2
    End Enum

    ''' <summary>Imported by the program as a class; it uses none of its members.</summary>
    Public NotInheritable Class ListLabelConstants
        Private Sub New()
        End Sub
    End Class

    ''' <summary>Thrown when a formula cannot be parsed or evaluated.</summary>
    Public Class ListLabelException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>Raised by the formula dialog when a field or variable is selected; a handler
    ''' sets HelpText, which the dialog shows.</summary>
    Public Class VariableHelpTextEventArgs
        Inherits EventArgs
        Private ReadOnly _name As String
        Public Sub New(name As String)
            _name = name
        End Sub
        ''' <summary>Name of the selected field or variable, as it was added.</summary>
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Public Property HelpText As String = ""
    End Class

    ''' <summary>Named values for formulas. A name may contain dots (Artikel.ArtNr) and is found
    ''' case-insensitively; characters that cannot be written in a formula count as "_"
    ''' ("Versandart:Deutsche Post" is written Versandart:Deutsche_Post). Adding a name again
    ''' replaces its value.</summary>
    Public MustInherit Class LlDataCollection
        Private ReadOnly _namen As New List(Of String)
        Private ReadOnly _werte As New Dictionary(Of String, Object)(StringComparer.Ordinal)
        Private ReadOnly _index As New Dictionary(Of String, Integer)(StringComparer.Ordinal)

        Public Sub Add(name As String, value As Object)
            If name Is Nothing OrElse name.Trim() = "" Then Throw New ListLabelException("Ein Feld- oder Variablenname darf nicht leer sein.")
            Dim key As String = Formel.Schluessel(name)
            If Not _index.ContainsKey(key) Then
                _index(key) = _namen.Count
                _namen.Add(name.Trim())
            End If
            _werte(key) = value
        End Sub

        ''' <summary>Adds every column of the row as "TableName.ColumnName" (only the column
        ''' name when the table has no name). DBNull becomes NULL.</summary>
        Public Sub AddFromDataRow(row As DataRow)
            If row Is Nothing Then Exit Sub
            Dim tabelle As String = If(row.Table.TableName, "")
            For Each spalte As DataColumn In row.Table.Columns
                Dim name As String = If(tabelle = "", spalte.ColumnName, tabelle & "." & spalte.ColumnName)
                Dim wert As Object = Nothing
                If row.RowState <> DataRowState.Deleted AndAlso row.RowState <> DataRowState.Detached Then
                    wert = row(spalte)
                ElseIf row.HasVersion(DataRowVersion.Original) Then
                    wert = row(spalte, DataRowVersion.Original)
                ElseIf row.HasVersion(DataRowVersion.Proposed) Then
                    wert = row(spalte, DataRowVersion.Proposed)
                End If
                Add(name, wert)
            Next
        End Sub

        Public Sub Clear()
            _namen.Clear()
            _werte.Clear()
            _index.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _namen.Count
            End Get
        End Property

        Friend Function TryGetValue(name As String, ByRef value As Object) As Boolean
            Return _werte.TryGetValue(Formel.Schluessel(name), value)
        End Function

        ''' <summary>The names in the order they were added.</summary>
        Friend Function Namen() As List(Of String)
            Return New List(Of String)(_namen)
        End Function
    End Class

    Public Class FieldCollection
        Inherits LlDataCollection
    End Class

    Public Class VariableCollection
        Inherits LlDataCollection
    End Class

    ''' <summary>The shared List &amp; Label object: fields, variables, formula evaluation and the
    ''' formula dialog.</summary>
    Public Class ListLabel

        Private ReadOnly _fields As New FieldCollection()
        Private ReadOnly _variables As New VariableCollection()
        Private ReadOnly _core As LlCore

        Public Event VariableHelpText As EventHandler(Of VariableHelpTextEventArgs)

        Public Sub New()
            _core = New LlCore(Me)
        End Sub

        Public ReadOnly Property Fields As FieldCollection
            Get
                Return _fields
            End Get
        End Property

        Public ReadOnly Property Variables As VariableCollection
            Get
                Return _variables
            End Get
        End Property

        Public ReadOnly Property Core As LlCore
            Get
                Return _core
            End Get
        End Property

        ''' <summary>Evaluates a formula over the current variables and fields and returns String,
        ''' Double, Boolean, DateTime or Nothing (NULL). evaluateWithData is accepted for the
        ''' callers; the current values are always used. An error throws ListLabelException.</summary>
        Public Function EvaluateExpression(expression As String, Optional evaluateWithData As Boolean = True) As Object
            Return Formel.Auswerten(expression, AddressOf WertSuchen)
        End Function

        Friend Function WertSuchen(name As String, ByRef wert As Object) As Boolean
            If _variables.TryGetValue(name, wert) Then Return True
            Return _fields.TryGetValue(name, wert)
        End Function

        ''' <summary>Raises VariableHelpText and returns the text the handlers set.</summary>
        Friend Function HilfeText(name As String) As String
            Dim e As New VariableHelpTextEventArgs(name)
            RaiseEvent VariableHelpText(Me, e)
            Return If(e.HelpText, "")
        End Function

    End Class

    ''' <summary>The low-level part the program calls: options and the formula dialog.</summary>
    Public Class LlCore

        ''' <summary>Returned by LlDlgEditLine when the dialog is cancelled.</summary>
        Private Const AbbruchDurchBenutzer As Integer = -99

        Private ReadOnly _ll As ListLabel
        Private ReadOnly _optionen As New Dictionary(Of Integer, Integer)

        Friend Sub New(ll As ListLabel)
            _ll = ll
        End Sub

        ''' <summary>Stores an option; the formula dialog reads SortVariables (0 = order in
        ''' which they were added).</summary>
        Public Function LlSetOption(opt As LlOption, value As Integer) As Integer
            _optionen(CInt(opt)) = value
            Return 0
        End Function

        Friend Function OptionWert(opt As LlOption, vorgabe As Integer) As Integer
            Dim wert As Integer
            If _optionen.TryGetValue(CInt(opt), wert) Then Return wert
            Return vorgabe
        End Function

        ''' <summary>Opens the formula dialog on formula. On OK the edited formula is returned
        ''' through formula, done becomes True and the result is 0; on Cancel formula stays as
        ''' it was, done is False and the result is -99.</summary>
        Public Function LlDlgEditLine(parentHandle As IntPtr, ByRef formula As String, ByRef fieldType As LlFieldType, title As String, ByRef done As Boolean) As Integer
            Using dlg As New FormelDialog(_ll, If(formula, ""), If(title, ""), OptionWert(LlOption.SortVariables, 1) <> 0)
                Dim ergebnis As DialogResult
                Dim besitzer As Control = Nothing
                If parentHandle <> IntPtr.Zero Then besitzer = Control.FromHandle(parentHandle)
                If besitzer IsNot Nothing Then besitzer = If(besitzer.FindForm(), besitzer)
                dlg.Platzieren(If(besitzer IsNot Nothing AndAlso besitzer.Visible, besitzer.RectangleToScreen(besitzer.ClientRectangle), Rectangle.Empty))
                If besitzer IsNot Nothing Then
                    ergebnis = dlg.ShowDialog(besitzer)
                ElseIf parentHandle <> IntPtr.Zero Then
                    ergebnis = dlg.ShowDialog(New Fensterhandle(parentHandle))
                Else
                    ergebnis = dlg.ShowDialog()
                End If
                If ergebnis = DialogResult.OK Then
                    formula = dlg.FormelText
                    done = True
                    Return 0
                End If
            End Using
            done = False
            Return AbbruchDurchBenutzer
        End Function

        Private Class Fensterhandle
            Implements IWin32Window
            Private ReadOnly _h As IntPtr
            Public Sub New(h As IntPtr)
                _h = h
            End Sub
            Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
                Get
                    Return _h
                End Get
            End Property
        End Class

    End Class

    ''' <summary>Formula edit dialog: the formula, the variables and fields (double-click inserts
    ''' the name), the functions, a check line and OK/Cancel.</summary>
    Friend Class FormelDialog
        Inherits Form

        Private ReadOnly _ll As ListLabel
        Private ReadOnly _sortieren As Boolean
        Private ReadOnly _txtFormel As New TextBox()
        Private ReadOnly _txtSuche As New TextBox()
        Private ReadOnly _lvNamen As New ListView()
        Private ReadOnly _lstFunktionen As New ListBox()
        Private ReadOnly _lblHilfe As New Label()
        Private ReadOnly _txtErgebnis As New TextBox()
        Private ReadOnly _btnPruefen As New Button()
        Private ReadOnly _btnOK As New Button()
        Private ReadOnly _btnAbbrechen As New Button()

        Public Sub New(ll As ListLabel, anfangsformel As String, titel As String, sortieren As Boolean)
            _ll = ll
            _sortieren = sortieren
            Text = If(titel = "", "Formel bearbeiten", "Formel bearbeiten - " & titel)
            Size = New Size(960, 620)
            MinimumSize = New Size(640, 420)
            StartPosition = FormStartPosition.Manual
            ShowInTaskbar = False
            MinimizeBox = False
            KeyPreview = True

            ' Buttons at the bottom.
            Dim pnlUnten As New Panel With {.Dock = DockStyle.Bottom, .Height = 42}
            _btnOK.Text = "OK"
            _btnOK.DialogResult = DialogResult.OK
            _btnOK.Size = New Size(100, 28)
            _btnAbbrechen.Text = "Abbrechen"
            _btnAbbrechen.DialogResult = DialogResult.Cancel
            _btnAbbrechen.Size = New Size(100, 28)
            _btnAbbrechen.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            _btnOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            pnlUnten.Controls.Add(_btnOK)
            pnlUnten.Controls.Add(_btnAbbrechen)
            AddHandler pnlUnten.Resize, Sub()
                                            _btnAbbrechen.Location = New Point(pnlUnten.ClientSize.Width - 110, 7)
                                            _btnOK.Location = New Point(pnlUnten.ClientSize.Width - 220, 7)
                                        End Sub
            AcceptButton = Nothing
            CancelButton = _btnAbbrechen

            Dim split As New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Vertical}

            ' Left: variables/fields and functions.
            Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
            Dim tabNamen As New TabPage("Variablen und Felder")
            Dim tabFunktionen As New TabPage("Funktionen")
            _txtSuche.Dock = DockStyle.Top
            _lvNamen.Dock = DockStyle.Fill
            _lvNamen.View = View.Details
            _lvNamen.FullRowSelect = True
            _lvNamen.HideSelection = False
            _lvNamen.MultiSelect = False
            _lvNamen.Columns.Add("Name", 220)
            _lvNamen.Columns.Add("Wert", 160)
            _lvNamen.Columns.Add("Art", 60)
            tabNamen.Controls.Add(_lvNamen)
            tabNamen.Controls.Add(_txtSuche)
            _lstFunktionen.Dock = DockStyle.Fill
            _lstFunktionen.Items.AddRange(Formel.Funktionsliste)
            tabFunktionen.Controls.Add(_lstFunktionen)
            tabs.TabPages.Add(tabNamen)
            tabs.TabPages.Add(tabFunktionen)
            _lblHilfe.Dock = DockStyle.Bottom
            _lblHilfe.Height = 64
            _lblHilfe.BorderStyle = BorderStyle.Fixed3D
            split.Panel1.Controls.Add(tabs)
            split.Panel1.Controls.Add(_lblHilfe)

            ' Right: title, formula, check line.
            Dim lblTitel As New Label With {.Dock = DockStyle.Top, .Height = 24, .Text = If(titel = "", "Formel:", titel), .TextAlign = ContentAlignment.MiddleLeft}
            _txtFormel.Dock = DockStyle.Fill
            _txtFormel.Multiline = True
            _txtFormel.AcceptsReturn = True
            _txtFormel.AcceptsTab = False
            _txtFormel.WordWrap = True
            _txtFormel.ScrollBars = ScrollBars.Vertical
            _txtFormel.Font = New Font(FontFamily.GenericMonospace, 10.0F)
            _txtFormel.Text = Zeilenumbrueche(anfangsformel)
            Dim pnlPruefen As New Panel With {.Dock = DockStyle.Bottom, .Height = 90}
            _btnPruefen.Text = "Prüfen"
            _btnPruefen.Dock = DockStyle.Left
            _btnPruefen.Width = 90
            _txtErgebnis.Dock = DockStyle.Fill
            _txtErgebnis.Multiline = True
            _txtErgebnis.ReadOnly = True
            _txtErgebnis.ScrollBars = ScrollBars.Vertical
            pnlPruefen.Controls.Add(_txtErgebnis)
            pnlPruefen.Controls.Add(_btnPruefen)
            split.Panel2.Controls.Add(_txtFormel)
            split.Panel2.Controls.Add(pnlPruefen)
            split.Panel2.Controls.Add(lblTitel)

            Controls.Add(split)
            Controls.Add(pnlUnten)

            NamenFuellen()

            AddHandler _txtSuche.TextChanged, Sub() NamenFuellen()
            AddHandler _lvNamen.DoubleClick, AddressOf NameEinfuegen
            AddHandler _lvNamen.SelectedIndexChanged, AddressOf NameGewaehlt
            AddHandler _lstFunktionen.DoubleClick, AddressOf FunktionEinfuegen
            AddHandler _btnPruefen.Click, Sub() Pruefen()
            AddHandler _txtFormel.TextChanged, Sub()
                                                   _txtErgebnis.Text = ""
                                                   _txtErgebnis.BackColor = SystemColors.Control
                                               End Sub
            AddHandler Shown, Sub()
                                  Try
                                      split.SplitterDistance = Math.Max(200, CInt(ClientSize.Width * 0.42))
                                  Catch ex As Exception
                                  End Try
                                  _txtFormel.Focus()
                                  _txtFormel.SelectionStart = _txtFormel.TextLength
                                  If _txtFormel.Text.Trim() <> "" Then Pruefen()
                              End Sub
            AddHandler KeyDown, Sub(s As Object, e As KeyEventArgs)
                                    If e.KeyCode = Keys.F5 Then
                                        Pruefen()
                                        e.Handled = True
                                    End If
                                End Sub
        End Sub

        ''' <summary>Centres the dialog on the owner's area (or the screen) and keeps it inside
        ''' the screen's working area.</summary>
        Friend Sub Platzieren(besitzerBereich As Rectangle)
            Dim bildschirm As Rectangle = If(besitzerBereich.IsEmpty, Screen.PrimaryScreen.WorkingArea, Screen.FromRectangle(besitzerBereich).WorkingArea)
            Dim mitte As Rectangle = If(besitzerBereich.IsEmpty, bildschirm, besitzerBereich)
            Dim breite As Integer = Math.Min(Width, bildschirm.Width)
            Dim hoehe As Integer = Math.Min(Height, bildschirm.Height)
            Size = New Size(breite, hoehe)
            Dim x As Integer = mitte.Left + (mitte.Width - breite) \ 2
            Dim y As Integer = mitte.Top + (mitte.Height - hoehe) \ 2
            x = Math.Max(bildschirm.Left, Math.Min(x, bildschirm.Right - breite))
            y = Math.Max(bildschirm.Top, Math.Min(y, bildschirm.Bottom - hoehe))
            Location = New Point(x, y)
        End Sub

        ''' <summary>The formula as edited.</summary>
        Public ReadOnly Property FormelText As String
            Get
                Return _txtFormel.Text
            End Get
        End Property

        Private Shared Function Zeilenumbrueche(text As String) As String
            Return text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
        End Function

        Private Sub NamenFuellen()
            Dim filter As String = _txtSuche.Text.Trim()
            Dim eintraege As New List(Of ListViewItem)
            For Each teil As Tuple(Of LlDataCollection, String) In {Tuple.Create(CType(_ll.Variables, LlDataCollection), "Variable"), Tuple.Create(CType(_ll.Fields, LlDataCollection), "Feld")}
                For Each name As String In teil.Item1.Namen()
                    If filter <> "" AndAlso name.IndexOf(filter, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
                    Dim wert As Object = Nothing
                    teil.Item1.TryGetValue(name, wert)
                    Dim text As String = Werte.ZuText(Werte.Normalisieren(wert)).Replace(vbCrLf, Formel.Absatz).Replace(vbLf, Formel.Absatz).Replace(vbCr, Formel.Absatz)
                    If text.Length > 200 Then text = text.Substring(0, 200) & "…"
                    Dim item As New ListViewItem(New String() {Formel.Formelname(name), text, teil.Item2})
                    item.Tag = name
                    eintraege.Add(item)
                Next
            Next
            If _sortieren Then eintraege.Sort(Function(a, b) String.Compare(a.Text, b.Text, StringComparison.OrdinalIgnoreCase))
            _lvNamen.BeginUpdate()
            _lvNamen.Items.Clear()
            _lvNamen.Items.AddRange(eintraege.ToArray())
            _lvNamen.EndUpdate()
        End Sub

        Private Sub Einfuegen(text As String)
            Dim start As Integer = _txtFormel.SelectionStart
            _txtFormel.SelectedText = text
            _txtFormel.SelectionStart = start + text.Length
            _txtFormel.SelectionLength = 0
            _txtFormel.Focus()
        End Sub

        Private Sub NameEinfuegen(sender As Object, e As EventArgs)
            If _lvNamen.SelectedItems.Count = 0 Then Exit Sub
            Einfuegen(_lvNamen.SelectedItems(0).Text)
        End Sub

        Private Sub FunktionEinfuegen(sender As Object, e As EventArgs)
            If _lstFunktionen.SelectedItem Is Nothing Then Exit Sub
            Dim f As String = _lstFunktionen.SelectedItem.ToString()
            Einfuegen(f.Substring(0, f.IndexOf("("c) + 1))
        End Sub

        Private Sub NameGewaehlt(sender As Object, e As EventArgs)
            If _lvNamen.SelectedItems.Count = 0 Then Exit Sub
            Dim item As ListViewItem = _lvNamen.SelectedItems(0)
            Dim hilfe As String = ""
            Try
                hilfe = _ll.HilfeText(CStr(item.Tag))
            Catch ex As Exception
                hilfe = ""
            End Try
            If hilfe.Trim() = "" Then hilfe = item.Text & " (" & item.SubItems(2).Text & ")" & vbCrLf & "Wert: " & item.SubItems(1).Text
            _lblHilfe.Text = hilfe
        End Sub

        Private Sub Pruefen()
            Try
                Dim w As Object = _ll.EvaluateExpression(_txtFormel.Text, True)
                Dim art As String
                If w Is Nothing Then
                    art = "NULL"
                ElseIf TypeOf w Is String Then
                    art = "Text"
                ElseIf TypeOf w Is Double Then
                    art = "Zahl"
                ElseIf TypeOf w Is Boolean Then
                    art = "Boolean"
                ElseIf TypeOf w Is DateTime Then
                    art = "Datum"
                Else
                    art = w.GetType().Name
                End If
                _txtErgebnis.BackColor = Color.LightGreen
                _txtErgebnis.Text = "Ergebnis (" & art & "): " & Werte.ZuText(w).Replace(Formel.Absatz, vbCrLf)
            Catch ex As Exception
                _txtErgebnis.BackColor = Color.LightPink
                _txtErgebnis.Text = ex.Message
            End Try
        End Sub

    End Class

End Namespace
