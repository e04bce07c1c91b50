''' <summary>
''' Hilfen für die Formulare mit PureComponents-Steuerelementen: Laden und Speichern der
''' Einstellungsseiten in der Parametertabelle, Spaltenlayout und Mausrad der LightGrids, und die
''' gemeinsamen Abläufe des Feldzuweisungsformulars FrmEinstSync (Vorgabe, Formeleditor, Lupe,
''' gesperrte Felder). Die PureComponents-Steuerelemente werden über ihre WinForms-Grundklassen
''' behandelt (EditBox: TextBox, CheckBox, ComboBox, SpinEditBox: NumericUpDown, RadioButton,
''' LightGrid: DataGridView).
''' </summary>
Public Module mdlPureComponentsFB

    ''' <summary>Ob das gerade geladene Zielfeld der Feldzuweisung ein Pflichtfeld ist.</summary>
    Public Feldzuweisung_Ist_Pflichtfeld As Boolean = False
    ''' <summary>Das Zielfeld, für das zuletzt die Formelfelder definiert wurden.</summary>
    Public Formular_FX_LetztesZielFeld As String = ""

    ''' <summary>Namensvorsätze der Einstellungsfelder; der Rest des Namens ist der Parametername.</summary>
    Private ReadOnly PureNamensvorsaetze As String() = {"combo", "spin", "txt", "chk", "cmb", "cbo", "nud", "dtp", "rad", "opt", "edt"}
    ''' <summary>Das Feldzuweisungsformular, dessen Steuerelemente GetAlleFormularControls gesammelt hat.</summary>
    Private Formular_Feldzuweisung As FrmEinstSync
    ''' <summary>Die Steuerelemente dieses Formulars nach Namen (Großbuchstaben).</summary>
    Private Formular_Steuerelemente As New Dictionary(Of String, Control)(StringComparer.OrdinalIgnoreCase)
    Private Formular_DarstellungAngehalten As Boolean = False

#Region "Einstellungsseiten"

    ''' <summary>
    ''' Lädt jedes Eingabefeld der Seite (auch in Panels, Gruppen, Registerkarten) aus der
    ''' Parametertabelle. Parametername ist der Name des Feldes ohne Vorsatz (txtFTPHostname -&gt;
    ''' FTPHostname, ChkSSHUse -&gt; SSHUse, NUDMySQLRetryConnectAttempt -&gt; MySQLRetryConnectAttempt).
    ''' Textfelder mit Kennwortzeichen werden als PASSWORD gelesen. Felder ohne gespeicherten Wert
    ''' behalten ihren Wert. Container begrenzt auf die Felder darin.
    ''' </summary>
    Public Sub Pure_Formularfelder_Laden(ByVal Formular As Control, ByVal Tabelle As String, Optional ByVal Container As Control = Nothing, Optional ByVal Verbindung As Object = Nothing)
        For Each Feld As Control In PureEingabefelder(If(Container, Formular))
            Dim Name As String = Pure_Parametername(Feld)
            Try
                Dim Typ As FBProgramParameterType = Pure_Parametertyp(Feld)
                Dim Roh As Object = FBProgrammParameterLesen(Name, Typ, Tabelle, Verbindung)
                If Roh Is Nothing Then Continue For
                Dim Wert As Object = FBParameterWert(Roh, Typ)

                If TypeOf Feld Is DateTimePicker Then
                    Dim Auswahl As DateTimePicker = DirectCast(Feld, DateTimePicker)
                    Dim Datum As Date = CDate(Wert)
                    If Datum < Auswahl.MinDate Then Datum = Auswahl.MinDate
                    If Datum > Auswahl.MaxDate Then Datum = Auswahl.MaxDate
                    Auswahl.Value = Datum
                ElseIf TypeOf Feld Is NumericUpDown Then
                    Dim Zahlfeld As NumericUpDown = DirectCast(Feld, NumericUpDown)
                    Dim Zahl As Decimal = CDec(CDbl(Wert))
                    If Zahl < Zahlfeld.Minimum Then Zahl = Zahlfeld.Minimum
                    If Zahl > Zahlfeld.Maximum Then Zahl = Zahlfeld.Maximum
                    Zahlfeld.Value = Zahl
                ElseIf TypeOf Feld Is CheckBox Then
                    DirectCast(Feld, CheckBox).Checked = CBool(Wert)
                ElseIf TypeOf Feld Is RadioButton Then
                    DirectCast(Feld, RadioButton).Checked = CBool(Wert)
                ElseIf TypeOf Feld Is ComboBox Then
                    Pure_ComboBoxSetzen(DirectCast(Feld, ComboBox), CStr(Wert))
                Else
                    Feld.Text = CStr(Wert)
                End If
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("Pure_Formularfelder_Laden (" & Feld.Name & "): " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Schreibt jedes Eingabefeld der Seite in die Parametertabelle (Namen wie bei
    ''' Pure_Formularfelder_Laden): Text als STRING, Kennwortfelder als PASSWORD, Häkchen und
    ''' Optionsfelder als BOOLEAN, Zahlenfelder als DOUBLE, Datumsfelder als DATE.
    ''' </summary>
    Public Sub Pure_Formularfelder_Schreiben(ByVal Formular As Control, ByVal Tabelle As String, Optional ByVal Container As Control = Nothing, Optional ByVal Verbindung As Object = Nothing)
        For Each Feld As Control In PureEingabefelder(If(Container, Formular))
            Dim Name As String = Pure_Parametername(Feld)
            Try
                Dim Typ As FBProgramParameterType = Pure_Parametertyp(Feld)
                Dim Wert As Object
                If TypeOf Feld Is DateTimePicker Then
                    Wert = DirectCast(Feld, DateTimePicker).Value
                ElseIf TypeOf Feld Is NumericUpDown Then
                    ' Monos NumericUpDown übernimmt eine getippte Zahl nicht in Value: der Text gilt.
                    Dim Zahlfeld As NumericUpDown = DirectCast(Feld, NumericUpDown)
                    Dim Getippt As Decimal
                    If Decimal.TryParse(Zahlfeld.Text, Getippt) Then Zahlfeld.Value = Math.Max(Zahlfeld.Minimum, Math.Min(Zahlfeld.Maximum, Getippt))
                    Wert = CDbl(Zahlfeld.Value)
                ElseIf TypeOf Feld Is CheckBox Then
                    Wert = DirectCast(Feld, CheckBox).Checked
                ElseIf TypeOf Feld Is RadioButton Then
                    Wert = DirectCast(Feld, RadioButton).Checked
                Else
                    Wert = Feld.Text
                End If
                FBSetProgrammParameter(Name, Typ, Wert, Tabelle, Verbindung)
            Catch ex As Exception
                Protokoll?.WriteErrorEntry("Pure_Formularfelder_Schreiben (" & Feld.Name & "): " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Die Eingabefelder mit einem bekannten Namensvorsatz. Felder mit dem Tag "indirekt" gehören
    ''' nicht dazu: die Seite liest und schreibt sie selbst (z.B. die Upload-Bedingungen in
    ''' FELDZUWEISUNGEN) oder sie zeigen nur eine Auswahl, deren Wert ein anderes Feld hält (die
    ''' Selektionsfeld-Auswahl ComboBPARTSelFeld_WSHOPID neben txtBPARTSelFeld_WSHOPID).
    ''' </summary>
    Private Function PureEingabefelder(ByVal Container As Control) As List(Of Control)
        Dim Felder As New List(Of Control)
        If Container Is Nothing Then Return Felder
        For Each Feld As Control In AllControls(Container)
            If Not (TypeOf Feld Is TextBoxBase OrElse TypeOf Feld Is CheckBox OrElse TypeOf Feld Is RadioButton OrElse
                    TypeOf Feld Is ComboBox OrElse TypeOf Feld Is NumericUpDown OrElse TypeOf Feld Is DateTimePicker) Then Continue For
            If TypeOf Feld.Tag Is String AndAlso String.Equals(CStr(Feld.Tag).Trim, "indirekt", StringComparison.OrdinalIgnoreCase) Then Continue For
            If Pure_Parametername(Feld) = "" Then Continue For
            Felder.Add(Feld)
        Next
        Return Felder
    End Function

    ''' <summary>Der Name eines Feldes ohne Vorsatz; "" wenn er keinen bekannten Vorsatz hat.</summary>
    Private Function Pure_Parametername(ByVal Feld As Control) As String
        Dim Name As String = If(Feld.Name, "")
        For Each Vorsatz As String In PureNamensvorsaetze
            If Name.Length > Vorsatz.Length AndAlso Name.StartsWith(Vorsatz, StringComparison.OrdinalIgnoreCase) Then
                Return Name.Substring(Vorsatz.Length).TrimStart("_"c)
            End If
        Next
        Return ""
    End Function

    Private Function Pure_Parametertyp(ByVal Feld As Control) As FBProgramParameterType
        If TypeOf Feld Is DateTimePicker Then Return FBProgramParameterType.DATE
        If TypeOf Feld Is NumericUpDown Then Return FBProgramParameterType.DOUBLE
        If TypeOf Feld Is CheckBox OrElse TypeOf Feld Is RadioButton Then Return FBProgramParameterType.BOOLEAN
        If TypeOf Feld Is TextBox Then
            Dim Textfeld As TextBox = DirectCast(Feld, TextBox)
            If Textfeld.PasswordChar <> ControlChars.NullChar OrElse Textfeld.UseSystemPasswordChar Then Return FBProgramParameterType.PASSWORD
        End If
        Return FBProgramParameterType.STRING
    End Function

    ''' <summary>Wählt den passenden Eintrag (ohne Beachtung der Groß-/Kleinschreibung) oder setzt den Text.</summary>
    Private Sub Pure_ComboBoxSetzen(ByVal Auswahl As ComboBox, ByVal Text As String)
        For i As Integer = 0 To Auswahl.Items.Count - 1
            If String.Equals(Auswahl.GetItemText(Auswahl.Items(i)), Text, StringComparison.OrdinalIgnoreCase) Then
                Auswahl.SelectedIndex = i
                Exit Sub
            End If
        Next
        If Auswahl.DropDownStyle <> ComboBoxStyle.DropDownList Then Auswahl.Text = Text
    End Sub

#End Region

#Region "LightGrid"

    ''' <summary>
    ''' Stellt das Spaltenlayout eines Grids aus dem Text von LightGrid_SaveColumnLayoutOrder her:
    ''' je Spalte eine Zeile "Text:Name@@@Width:300@@@BandVerticalIndex:0@@@…@@@Visible:True".
    ''' BandVerticalIndex (dann BandHorizontalIndex) bestimmt die Reihenfolge, Breite 0 blendet die
    ''' Spalte aus. Spalten, die im Text fehlen, folgen dahinter.
    ''' </summary>
    Public Sub LightGrid_LoadColumnLayoutOrder(ByVal LightGrid As PureComponents.EntrySet.Lists.LightGrid, ByVal Layout As String)
        If LightGrid Is Nothing Then Exit Sub
        Dim Grid As DataGridView = LightGrid.Grid
        If Grid Is Nothing OrElse String.IsNullOrWhiteSpace(Layout) OrElse Grid.Columns.Count = 0 Then Exit Sub
        Try
            Dim Eintraege As New List(Of Tuple(Of Integer, Integer, Integer, DataGridViewColumn, Dictionary(Of String, String)))
            Dim Nr As Integer = 0
            For Each Zeile As String In Layout.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                Dim Werte As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each Teil As String In Zeile.Split(New String() {"@@@"}, StringSplitOptions.None)
                    Dim Pos As Integer = Teil.IndexOf(":"c)
                    If Pos > 0 Then Werte(Teil.Substring(0, Pos).Trim) = Teil.Substring(Pos + 1).Trim
                Next
                If Not Werte.ContainsKey("Text") Then Continue For
                Dim Spalte As DataGridViewColumn = LightGrid_Spalte(Grid, Werte("Text"))
                If Spalte Is Nothing Then Continue For
                Eintraege.Add(Tuple.Create(LightGrid_Zahl(Werte, "BandVerticalIndex", Nr), LightGrid_Zahl(Werte, "BandHorizontalIndex", 0), Nr, Spalte, Werte))
                Nr += 1
            Next
            Eintraege.Sort(Function(a, b)
                               If a.Item1 <> b.Item1 Then Return a.Item1.CompareTo(b.Item1)
                               If a.Item2 <> b.Item2 Then Return a.Item2.CompareTo(b.Item2)
                               Return a.Item3.CompareTo(b.Item3)
                           End Function)

            Dim Reihenfolge As New List(Of DataGridViewColumn)
            For Each Eintrag In Eintraege
                Dim Spalte As DataGridViewColumn = Eintrag.Item4
                If Reihenfolge.Contains(Spalte) Then Continue For
                Reihenfolge.Add(Spalte)
                Dim Breite As Integer = LightGrid_Zahl(Eintrag.Item5, "Width", Spalte.Width)
                Dim Sichtbar As Boolean = Not Eintrag.Item5.ContainsKey("Visible") OrElse Not String.Equals(Eintrag.Item5("Visible"), "False", StringComparison.OrdinalIgnoreCase)
                If Breite <= 0 Then
                    Sichtbar = False
                Else
                    Spalte.Width = Math.Max(Breite, Spalte.MinimumWidth)
                End If
                Spalte.Visible = Sichtbar
            Next
            ' Die übrigen Spalten folgen in ihrer bisherigen Reihenfolge.
            Dim Rest As New List(Of DataGridViewColumn)
            For Each Spalte As DataGridViewColumn In Grid.Columns
                If Not Reihenfolge.Contains(Spalte) Then Rest.Add(Spalte)
            Next
            Rest.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
            Reihenfolge.AddRange(Rest)
            Try
                ' Jede Spalte der Reihe nach ans Ende stellen (so ordnet Monos DataGridView um, das
                ' gleiche DisplayIndex-Werte nach der Spaltennummer sortiert) ...
                For Each Spalte As DataGridViewColumn In Reihenfolge
                    Spalte.DisplayIndex = Grid.Columns.Count + 1000
                Next
            Catch ex As Exception
                ' ... .NET erlaubt nur Werte kleiner als die Spaltenzahl und verschiebt selbst.
                For Position As Integer = 0 To Reihenfolge.Count - 1
                    Reihenfolge(Position).DisplayIndex = Position
                Next
            End Try
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("LightGrid_LoadColumnLayoutOrder (" & Grid.Name & "): " & ex.Message)
        End Try
    End Sub

    ''' <summary>Das Spaltenlayout eines Grids als Text für LightGrid_LoadColumnLayoutOrder.</summary>
    Public Function LightGrid_SaveColumnLayoutOrder(ByVal LightGrid As PureComponents.EntrySet.Lists.LightGrid) As String
        If LightGrid Is Nothing Then Return ""
        Dim Grid As DataGridView = LightGrid.Grid
        If Grid Is Nothing OrElse Grid.Columns.Count = 0 Then Return ""
        Dim Spalten As New List(Of DataGridViewColumn)
        For Each Spalte As DataGridViewColumn In Grid.Columns
            Spalten.Add(Spalte)
        Next
        Spalten.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
        Dim Text As New System.Text.StringBuilder
        For Each Spalte As DataGridViewColumn In Spalten
            Dim Name As String = If(Not String.IsNullOrEmpty(Spalte.DataPropertyName), Spalte.DataPropertyName, If(Spalte.HeaderText <> "", Spalte.HeaderText, Spalte.Name))
            Dim Sortiert As Boolean = Grid.SortedColumn Is Spalte
            Text.Append("Text:" & Name.Replace("@@@", ""))
            Text.Append("@@@Width:" & If(Spalte.Visible, Spalte.Width, 0).ToString)
            Text.Append("@@@BandVerticalIndex:" & Spalte.DisplayIndex.ToString)
            Text.Append("@@@BandHorizontalIndex:0@@@Expanded:True")
            Text.Append("@@@IsSorted:" & Sortiert.ToString)
            Text.Append("@@@LastSortState:" & If(Sortiert AndAlso Grid.SortOrder = SortOrder.Ascending, "Ascending", "Descending"))
            Text.Append("@@@BandName:@@@Visible:" & Spalte.Visible.ToString)
            Text.Append(vbNewLine)
        Next
        Return Text.ToString
    End Function

    ''' <summary>
    ''' Färbt die Zeilen, in denen Feldzuweisung und Vorgabe verschieden sind, hellgelb, die übrigen
    ''' wieder normal. Die Spalten kommen als Spaltennummern (HashSpaltenindex). Ohne AlleZeilen nur
    ''' die aktuelle Zeile.
    ''' </summary>
    Public Sub LightGrid_Unterschiede_einfaerben(ByVal LightGrid As PureComponents.EntrySet.Lists.LightGrid, ByVal SpalteFeldzuweisung As Object, ByVal SpalteVorgabe As Object, ByVal AlleZeilen As Boolean)
        If LightGrid Is Nothing OrElse SpalteFeldzuweisung Is Nothing OrElse SpalteVorgabe Is Nothing Then Exit Sub
        Dim Grid As DataGridView = LightGrid.Grid
        If Grid Is Nothing Then Exit Sub
        Try
            Dim f As Integer = CInt(SpalteFeldzuweisung)
            Dim v As Integer = CInt(SpalteVorgabe)
            If f < 0 OrElse v < 0 OrElse f >= Grid.Columns.Count OrElse v >= Grid.Columns.Count Then Exit Sub
            Dim Zeilen As New List(Of DataGridViewRow)
            If AlleZeilen Then
                For Each Zeile As DataGridViewRow In Grid.Rows
                    Zeilen.Add(Zeile)
                Next
            ElseIf Grid.CurrentRow IsNot Nothing Then
                Zeilen.Add(Grid.CurrentRow)
            End If
            For Each Zeile As DataGridViewRow In Zeilen
                If Zeile.IsNewRow Then Continue For
                Dim Zuweisung As String = LightGrid_Zellentext(Zeile.Cells(f))
                Dim Vorgabe As String = LightGrid_Zellentext(Zeile.Cells(v))
                If Vorgabe <> "" AndAlso Not String.Equals(Zuweisung, Vorgabe, StringComparison.OrdinalIgnoreCase) Then
                    Zeile.DefaultCellStyle.BackColor = Color.LightYellow
                Else
                    Zeile.DefaultCellStyle.BackColor = Color.Empty
                End If
            Next
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("LightGrid_Unterschiede_einfaerben: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Bewegt die Auswahl mit dem Mausrad um eine Zeile. Gibt die neue Zeilennummer zurück, -1 wenn
    ''' sich nichts geändert hat.
    ''' </summary>
    Public Function PureLightGridMouseScroll(ByVal e As MouseEventArgs, ByVal LightGrid As PureComponents.EntrySet.Lists.LightGrid) As Integer
        If e Is Nothing OrElse LightGrid Is Nothing OrElse e.Delta = 0 OrElse LightGrid.Rows.Count = 0 Then Return -1
        Try
            Dim Aktuell As Integer = If(LightGrid.CurrentRow IsNot Nothing, LightGrid.CurrentRow.Index, -1)
            Dim Neu As Integer = If(e.Delta > 0, Aktuell - 1, Aktuell + 1)
            If Aktuell < 0 Then Neu = 0
            Neu = Math.Max(0, Math.Min(Neu, LightGrid.Rows.Count - 1))
            If Neu = Aktuell Then Return -1
            ' Über CurrentRow, damit das Grid dabei kein eigenes RowSelected meldet.
            LightGrid.CurrentRow = LightGrid.Rows(Neu)
            Return Neu
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("PureLightGridMouseScroll: " & ex.Message)
            Return -1
        End Try
    End Function

    Private Function LightGrid_Spalte(ByVal Grid As DataGridView, ByVal Text As String) As DataGridViewColumn
        For Each Spalte As DataGridViewColumn In Grid.Columns
            If String.Equals(Spalte.HeaderText, Text, StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(Spalte.DataPropertyName, Text, StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(Spalte.Name, Text, StringComparison.OrdinalIgnoreCase) Then Return Spalte
        Next
        Return Nothing
    End Function

    Private Function LightGrid_Zahl(ByVal Werte As Dictionary(Of String, String), ByVal Schluessel As String, ByVal Vorgabe As Integer) As Integer
        Dim Zahl As Integer
        If Werte.ContainsKey(Schluessel) AndAlso Integer.TryParse(Werte(Schluessel), Zahl) Then Return Zahl
        Return Vorgabe
    End Function

    Private Function LightGrid_Zellentext(ByVal Zelle As DataGridViewCell) As String
        If Zelle Is Nothing OrElse Zelle.Value Is Nothing OrElse IsDBNull(Zelle.Value) Then Return ""
        Return Zelle.Value.ToString.Trim
    End Function

#End Region

#Region "Feldzuweisungsformular"

    ''' <summary>
    ''' Merkt sich das Feldzuweisungsformular und alle seine Steuerelemente für die übrigen
    ''' Formular_…-Hilfen.
    ''' </summary>
    Public Sub GetAlleFormularControls(ByVal Formular As FrmEinstSync)
        Formular_Feldzuweisung = Formular
        Formular_Steuerelemente.Clear()
        Formular_DarstellungAngehalten = False
        If Formular Is Nothing Then Exit Sub
        For Each Steuerelement As Control In AllControls(Formular)
            If Not String.IsNullOrEmpty(Steuerelement.Name) Then Formular_Steuerelemente(Steuerelement.Name) = Steuerelement
        Next
    End Sub

    ''' <summary>Blendet außerhalb der Entwicklungsumgebung die interne Datensatznummer (LblID) aus.</summary>
    Public Sub Formular_DontShowIDEInformation(ByVal Formular As FrmEinstSync)
        If Formular Is Nothing Then Exit Sub
        Formular.LblID.Visible = IsIde()
    End Sub

    ''' <summary>
    ''' Die Spaltennummern der Feldzuweisungstabelle nach Spaltennamen in Großbuchstaben
    ''' (FELDNAME, FELDZUWEISUNG, VORGABE …). Quelle kann eine DataTable oder ein Grid sein; ohne
    ''' Quelle wird die Tabelle Tabellenname (Standard FELDZUWEISUNGEN) aus FBDataset genommen.
    ''' </summary>
    Public Function Formular_DGVFuellen(ByVal Quelle As Object, ByVal Tabellenname As String) As Hashtable
        Dim Spaltenindex As New Hashtable
        Dim Tabelle As DataTable = TryCast(Quelle, DataTable)
        Dim Grid As DataGridView = TryCast(Quelle, DataGridView)
        If Grid IsNot Nothing Then
            For Each Spalte As DataGridViewColumn In Grid.Columns
                Dim Name As String = If(Spalte.DataPropertyName <> "", Spalte.DataPropertyName, Spalte.Name).ToUpper
                If Not Spaltenindex.ContainsKey(Name) Then Spaltenindex.Add(Name, Spalte.Index)
            Next
            Return Spaltenindex
        End If
        If Tabelle Is Nothing Then
            Tabelle = FBDataset.Tables(If(String.IsNullOrWhiteSpace(Tabellenname), "FELDZUWEISUNGEN", Tabellenname))
        End If
        If Tabelle Is Nothing Then Return Spaltenindex
        For Each Spalte As DataColumn In Tabelle.Columns
            Dim Name As String = Spalte.ColumnName.Trim.ToUpper
            If Not Spaltenindex.ContainsKey(Name) Then Spaltenindex.Add(Name, Spalte.Ordinal)
        Next
        Return Spaltenindex
    End Function

    ''' <summary>
    ''' Wählt im Feldzuweisungsformular die erste Zeile aus und lädt sie in die Eingabefelder. False,
    ''' wenn es keine Zeile gibt.
    ''' </summary>
    Public Function Formular_DGVShowFirstRow(ByVal Spaltenindex As Hashtable) As Boolean
        Dim Formular As FrmEinstSync = Formular_Feldzuweisung
        If Formular Is Nothing OrElse Spaltenindex Is Nothing OrElse Not Spaltenindex.ContainsKey("FELDNAME") Then Return False
        Try
            Dim Grid As PureComponents.EntrySet.Lists.LightGrid = Formular.DGVFelder
            If Grid.Rows.Count = 0 OrElse Grid.Columns.Count < 2 Then Return False
            Grid.CurrentRow = Grid.Rows(0)
            Formular.LblFeldname.Text = If(Grid.Rows(0).Cells(CInt(Spaltenindex("FELDNAME"))).Text, "")
            Formular.CMDRelationCheck()
            Formular.DGVTabellenfelderClick(New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(Formular.DGVFelder.Rows(0).Cells(1)))
            Return True
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("Formular_DGVShowFirstRow: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sperrt im Feldzuweisungsformular die Eingabe, wenn das geladene Feld gesperrt ist
    ''' (ChkGesperrt): Zuweisung nur lesen, Formeleditor und Vorgabe aus, Hinweis sichtbar.
    ''' </summary>
    Public Sub Formular_CheckGesperrt()
        Dim Formular As FrmEinstSync = Formular_Feldzuweisung
        If Formular Is Nothing Then Exit Sub
        Dim Gesperrt As Boolean = Formular.ChkGesperrt.Checked
        Formular.ChkGesperrt.Visible = Gesperrt
        Formular.TxtFeldzuweisung.ReadOnly = Gesperrt
        If Gesperrt Then
            Formular.TxtFeldzuweisung.BackColor = Color.LightGray
            Formular.CmdLL_FX.Enabled = False
        ElseIf Formular.TxtFeldzuweisung.BackColor = Color.LightGray Then
            Formular.TxtFeldzuweisung.BackColor = SystemColors.Window
        End If
        Formular.CmdVorgabe.Enabled = Not Gesperrt
    End Sub

    ''' <summary>
    ''' Hält mit False das Neuzeichnen und Anordnen des Feldzuweisungsformulars an, während viele
    ''' Felder gefüllt werden; True zeichnet es wieder.
    ''' </summary>
    Public Sub Formular_Felddarstellung(ByVal Anzeigen As Boolean)
        Dim Formular As FrmEinstSync = Formular_Feldzuweisung
        If Formular Is Nothing OrElse Formular.IsDisposed Then Exit Sub
        If Anzeigen Then
            If Formular_DarstellungAngehalten Then
                Formular_DarstellungAngehalten = False
                Formular.ResumeLayout(True)
                Formular.Refresh()
            End If
        ElseIf Not Formular_DarstellungAngehalten Then
            Formular_DarstellungAngehalten = True
            Formular.SuspendLayout()
        End If
    End Sub

    ''' <summary>Zeigt die Vorgabe des geladenen Feldes mit den Schaltern zum Übernehmen und Schließen.</summary>
    Public Sub Formular_VorgabeClick(ByVal Formular As FrmEinstSync)
        If Formular Is Nothing Then Exit Sub
        If Formular.ChkGesperrt.Checked Then
            Formular_VorgabeSchliessen(Formular)
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If
        Formular.TxtVorgabe.ReadOnly = True
        Formular.TxtVorgabe.Visible = True
        Formular.TxtVorgabe.BringToFront()
        Formular.CmdVorgabeUebernehmen.Visible = True
        Formular.CmdVorgabeUebernehmen.BringToFront()
        Formular.CmdVorgabeClose.Visible = True
        Formular.CmdVorgabeClose.BringToFront()
    End Sub

    ''' <summary>Übernimmt die angezeigte Vorgabe als Feldzuweisung, speichert sie und schließt die Anzeige.</summary>
    Public Sub Formular_CMDVorgabeUebernehmen_click(ByVal sender As Object, ByVal e As EventArgs)
        Dim Formular As FrmEinstSync = Formular_Zu(sender)
        If Formular Is Nothing Then Exit Sub
        If Not Formular.ChkGesperrt.Checked Then
            Formular.TxtFeldzuweisung.Text = Formular.TxtVorgabe.Text
            Formular.FeldzuweisungSpeichern()
        End If
        Formular_VorgabeSchliessen(Formular)
    End Sub

    ''' <summary>Schließt die Anzeige der Vorgabe.</summary>
    Public Sub Formular_cmdVorgabeClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        Formular_VorgabeSchliessen(Formular_Zu(sender))
    End Sub

    Private Sub Formular_VorgabeSchliessen(ByVal Formular As FrmEinstSync)
        If Formular Is Nothing Then Exit Sub
        Formular.TxtVorgabe.Visible = False
        Formular.CmdVorgabeUebernehmen.Visible = False
        Formular.CmdVorgabeClose.Visible = False
        ' CmdVorgabe_Click hängt die Handler bei jedem Öffnen neu an.
        RemoveHandler Formular.CmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        RemoveHandler Formular.CmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click
    End Sub

    Private Function Formular_Zu(ByVal sender As Object) As FrmEinstSync
        Dim Formular As FrmEinstSync = TryCast(sender, FrmEinstSync)
        If Formular Is Nothing AndAlso TypeOf sender Is Control Then Formular = TryCast(DirectCast(sender, Control).FindForm(), FrmEinstSync)
        If Formular Is Nothing Then Formular = Formular_Feldzuweisung
        Return Formular
    End Function

    ''' <summary>
    ''' Öffnet den Formeleditor von List &amp; Label für die Feldzuweisung des geladenen Feldes und
    ''' übernimmt die bearbeitete Formel (die Vorschau rechnet danach neu) und speichert sie.
    ''' </summary>
    Public Sub Formular_LL_FX_Click(ByVal Formular As FrmEinstSync, ByVal Titel As String)
        If Formular Is Nothing Then Exit Sub
        If Formular.ChkGesperrt.Checked Then
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If
        If Formular.LblID.Text.Trim = "" OrElse Formular.LblID.Text.Trim = "ID" Then Exit Sub

        Dim Feldtyp As combit.ListLabel19.LlFieldType = CType(33554432, combit.ListLabel19.LlFieldType)
        Dim Formel As String = Formular.TxtFeldzuweisung.Text
        Dim Ueberschrift As String = If(String.IsNullOrWhiteSpace(Titel), "Feldzuweisung für: " & Formular.LblFeldname.Text, Titel)
        Dim Hilfe As Boolean = False
        Try
            LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
            LL19.LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)
            LL19.LL.Core.LlDlgEditLine(Formular.Handle, Formel, Feldtyp, Ueberschrift, Hilfe)
            If Formel <> Formular.TxtFeldzuweisung.Text Then
                Formular.TxtFeldzuweisung.Text = Formel
                Formular.FeldzuweisungSpeichern()
            End If
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("Formular_LL_FX_Click: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tasten im Feld der Feldzuweisung: Strg+A markiert alles, F2 öffnet die Lupe zum Bearbeiten
    ''' (übernommen wird nur mit OK), F3 zeigt die Vorschau groß an.
    ''' </summary>
    Public Sub Formular_Lupe(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim Feld As TextBoxBase = TryCast(sender, TextBoxBase)
        If Feld Is Nothing OrElse e Is Nothing Then Exit Sub
        If e.Control AndAlso e.KeyCode = Keys.A Then
            Feld.SelectAll()
            Exit Sub
        End If
        If e.KeyCode = Keys.F2 Then
            FrmFeldlupe.txtFeld.Text = Feld.Text
            If FrmFeldlupe.ShowDialog() = DialogResult.OK AndAlso Not Feld.ReadOnly Then
                Feld.Text = FrmFeldlupe.txtFeld.Text
            End If
            FrmFeldlupe.Dispose()
        ElseIf e.KeyCode = Keys.F3 Then
            Dim Formular As FrmEinstSync = Formular_Zu(sender)
            If Formular Is Nothing Then Exit Sub
            FrmFeldlupe.txtFeld.Text = Formular.LblVorschau.Text
            FrmFeldlupe.Text = "Vorschau - dieses Fenster öffnet sich durch Drücken von F3"
            FrmFeldlupe.ShowDialog()
            FrmFeldlupe.Dispose()
        End If
    End Sub

#End Region

End Module
