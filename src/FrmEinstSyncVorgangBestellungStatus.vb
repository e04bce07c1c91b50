''' <summary>
''' Einstellungen -> Synchronisation -> Vorgang -> Bestellstatus: die Regeln (FB-Tabelle
''' ABLAUFBESTELLSTATUS), nach denen der Bestellabgleich (BGWDown_Bestellungstatus in
''' FrmAbgleich.BestellungstatusDownload) den Status (Ordner) der Shopbestellungen aus den büro+ Vorgängen setzt, und der
''' Schalter NoBestellungStatus. Je Bestellstatus des Shops gibt es eine Regel; die Status liest
''' AblaufBestellStatusCheck aus der Shop-Konfiguration (aOrderfolder).
''' </summary>
Public Class FrmEinstSyncVorgangBestellungStatus

    ''' <summary>Name der Tabelle der Seite in FBDataset (der Abgleich liest seine eigene).</summary>
    Private Const Tabellenname As String = "AblaufbestellstatusEinstellung"

    ''' <summary>Die Regelspalten: Spaltenname, ist ein Häkchen (SMALLINT 0/1), Spaltenüberschrift.</summary>
    Private ReadOnly Regelspalten As String(,) = {
        {"POS", "", "Pos"},
        {"INAKTIV", "X", "nicht prüfen"},
        {"CHECKNEVERAGAIN", "X", "nie wieder prüfen"},
        {"ISTSTORNO", "X", "ist Storno"},
        {"VVART", "", "Vorgang Art"},
        {"VERLEDIGTKZ", "", "erledigt"},
        {"VGEBUCHTKZ", "", "gebucht"},
        {"VVARTOR", "", "oder Vorgang Art"},
        {"VERLEDIGTKZOR", "", "oder erledigt"},
        {"VGEBUCHTKZOR", "", "oder gebucht"},
        {"VAVART", "", "Archiv Art"},
        {"VAERLEDIGTKZ", "", "Archiv erledigt"},
        {"VAGEBUCHTKZ", "", "Archiv gebucht"},
        {"VANICHTVORHANDEN", "X", "Archiv nicht vorhanden"},
        {"VAVARTOR", "", "oder Archiv Art"},
        {"VAERLEDIGTKZOR", "", "oder Archiv erledigt"},
        {"VAGEBUCHTKZOR", "", "oder Archiv gebucht"},
        {"VANICHTVORHANDENOR", "X", "oder Archiv nicht vorhanden"},
        {"VSDVAVART", "", "Versand zu Archiv Art"},
        {"VSDNICHTVORHANDEN", "X", "Versand nicht vorhanden"},
        {"VSDAVAVART", "", "Versandarchiv zu Archiv Art"},
        {"VSDANICHTVORHANDEN", "X", "Versandarchiv nicht vorhanden"}}

    ''' <summary>
    ''' The app parameters are loaded first. The order types are read only when their table is still
    ''' empty; a failure is only logged, and the label may then list no types.
    ''' </summary>
    Private Sub FrmEinstSyncVorgangBestellungStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Try
            If BPVorgangarten_Hash.Count = 0 Then BPVorgangarten_Initialisieren()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("FrmEinstSyncVorgangBestellungStatus: Die Vorgangsarten können nicht gelesen werden: " & ex.Message)
        End Try
        Dim Liste As New System.Text.StringBuilder("Vorgangsarten: ")
        For Each Art As KeyValuePair(Of Integer, String) In BPVorgangarten_Hash
            Liste.Append(Art.Key.ToString & " - " & Art.Value & ",  ")
        Next
        ' TrimEnd removes the last separator. "Vorgangsarten: 1 - X,  2 - Y,  " becomes
        ' "Vorgangsarten: 1 - X,  2 - Y".
        LblVorgangarten.Text = Liste.ToString.TrimEnd(" "c, ","c)

        RegelnLaden()
        Protokoll.WriteEntry("Modul: Einstellungen->Vorgang Bestellstatus wurde aufgerufen", 999)
    End Sub

    Private Sub FrmEinstSyncVorgangBestellungStatus_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        ' Only rules that are still marked as modified are written on closing.
        RegelnSpeichern()
    End Sub

    Private Sub CmdSpeichern_Click(sender As Object, e As EventArgs) Handles CmdSpeichern.Click
        ' Reloading after saving shows the stored values, including the "-----" and "egal"
        ' defaults, and resets every row state.
        RegelnSpeichern()
        RegelnLaden()
    End Sub

    ''' <summary>
    ''' Liest die Bestellstatus des Shops neu ein: neue Status bekommen eine Regel ohne Bedingungen,
    ''' Regeln zu Status, die es im Shop nicht mehr gibt, werden gelöscht, die übrigen bleiben.
    ''' </summary>
    Private Sub CmdBestellstatusEinlesen_Click(sender As Object, e As EventArgs) Handles CmdBestellstatusEinlesen.Click
        ' Pending edits are saved first, because RegelnLaden below replaces the table and would
        ' discard them.
        RegelnSpeichern()
        ' Die Shop-ID ist sonst erst gesetzt, wenn der Abgleich einmal geöffnet war.
        If OXBasisShopID = "" Then
            OXBasisShopID = StringNOTDBNull(FBGetProgrammParameter("OXBASISSHOPID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
            ' If no shop ID is stored, "oxbaseshop" is used.
            If OXBasisShopID = "" Then OXBasisShopID = "oxbaseshop"
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim Erfolg As Boolean = AblaufBestellStatusCheck()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' The rules are reloaded even on failure, so the grid shows whatever the check left in the
        ' table.
        RegelnLaden()
        If Not Erfolg Then
            MessageBox.Show("Die Bestellstatus konnten nicht aus dem Shop gelesen werden (Shop-ID: " & OXBasisShopID & "). Details stehen im Protokoll.",
                            "Bestellstatus", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' Liest die Regeln in der Reihenfolge, in der der Abgleich sie prüft (Pos), in eine eigene
    ''' Tabelle, in der die 0/1-Spalten Häkchen sind, und zeigt sie im Grid.
    ''' </summary>
    Private Sub RegelnLaden()
        ' Rules with the same POS keep their ID order.
        FBFillDataset(Tabellenname, FBDataAdapter_AblaufBestellstatus, "", "select * from ABLAUFBESTELLSTATUS order by POS, ID", "", Nothing, Nothing)
        Dim Gelesen As DataTable = FBDataset.Tables(Tabellenname)

        ' A new table is built instead of editing the raw one. POS is an integer, "X" columns are
        ' Boolean so the grid shows check boxes, and everything else is text.
        Dim Regeln As New DataTable(Tabellenname)
        Regeln.Columns.Add("ID", GetType(Integer))
        Regeln.Columns.Add("SHOPSTATUS", GetType(String))
        For i As Integer = 0 To Regelspalten.GetUpperBound(0)
            Dim Spalte As String = Regelspalten(i, 0)
            If Spalte = "POS" Then
                Regeln.Columns.Add(Spalte, GetType(Integer))
            ElseIf Regelspalten(i, 1) = "X" Then
                Regeln.Columns.Add(Spalte, GetType(Boolean))
            Else
                Regeln.Columns.Add(Spalte, GetType(String))
            End If
        Next
        For Each Zeile As DataRow In Gelesen.Rows
            Dim Regel As DataRow = Regeln.NewRow
            Regel("ID") = IntegerNotDBNull(Zeile("ID"), 0)
            Regel("SHOPSTATUS") = StringNOTDBNull(Zeile("SHOPSTATUS"), "")
            For i As Integer = 0 To Regelspalten.GetUpperBound(0)
                Dim Spalte As String = Regelspalten(i, 0)
                If Spalte = "POS" Then
                    Regel(Spalte) = IntegerNotDBNull(Zeile(Spalte), 0)
                ElseIf Regelspalten(i, 1) = "X" Then
                    ' A NULL flag is read as False.
                    Regel(Spalte) = BooleanNotDBnull(Zeile(Spalte), False)
                Else
                    Regel(Spalte) = StringNOTDBNull(Zeile(Spalte), "")
                End If
            Next
            Regeln.Rows.Add(Regel)
        Next
        ' Every row starts as Unchanged, so only rows the user edits become Modified and are
        ' written by RegelnSpeichern.
        Regeln.AcceptChanges()
        ' ID and SHOPSTATUS identify the rule and are not part of the update, so they are locked
        ' in the grid.
        Regeln.Columns("ID").ReadOnly = True
        Regeln.Columns("SHOPSTATUS").ReadOnly = True
        ' The table is stored under the same name, which lets RegelnSpeichern find this converted
        ' table through FBDataset.Tables(Tabellenname).
        DatasetTabelleErsetzen(FBDataset, Tabellenname, Regeln)

        DGVAblaufBestellstatus.DataSource = Regeln
        Dim Grid As DataGridView = DGVAblaufBestellstatus.Grid
        If Grid.Columns.Contains("ID") Then Grid.Columns("ID").Visible = False
        If Grid.Columns.Contains("SHOPSTATUS") Then Grid.Columns("SHOPSTATUS").HeaderText = "Bestellstatus im Shop"
        For i As Integer = 0 To Regelspalten.GetUpperBound(0)
            If Grid.Columns.Contains(Regelspalten(i, 0)) Then Grid.Columns(Regelspalten(i, 0)).HeaderText = Regelspalten(i, 2)
        Next
        LblAnzahl.Text = Regeln.Rows.Count.ToString & " Regeln"
    End Sub

    ''' <summary>
    ''' Schreibt die geänderten Regeln zurück. Eine leere Vorgangsart wird zu "-----" (nicht
    ''' prüfen), ein leeres Kennzeichen zu "egal".
    ''' </summary>
    Private Sub RegelnSpeichern()
        Dim Regeln As DataTable = FBDataset.Tables(Tabellenname)
        ' Nothing is saved until a rules table with rule columns has been loaded.
        If Regeln Is Nothing OrElse Not Regeln.Columns.Contains("VVART") Then Exit Sub
        Try
            ' The open cell edit is committed, so a change in the active cell also marks its row
            ' as Modified. Errors here are ignored.
            DGVAblaufBestellstatus.Grid.EndEdit()
            Me.BindingContext(Regeln).EndCurrentEdit()
        Catch ex As Exception
        End Try

        Dim Zuweisungen As New List(Of String)
        For i As Integer = 0 To Regelspalten.GetUpperBound(0)
            Zuweisungen.Add(Regelspalten(i, 0) & " = @" & Regelspalten(i, 0))
        Next
        ' One statement serves all rows, for example "update ABLAUFBESTELLSTATUS set POS = @POS,
        ' INAKTIV = @INAKTIV, ... where ID = @ID". SHOPSTATUS is never written.
        Dim SQL As String = "update ABLAUFBESTELLSTATUS set " & String.Join(", ", Zuweisungen) & " where ID = @ID"

        For Each Regel As DataRow In Regeln.Rows
            If Regel.RowState <> DataRowState.Modified Then Continue For
            Dim Befehl As New FirebirdSql.Data.FirebirdClient.FbCommand(SQL)
            For i As Integer = 0 To Regelspalten.GetUpperBound(0)
                Dim Spalte As String = Regelspalten(i, 0)
                Dim Wert As Object
                If Spalte = "POS" Then
                    Wert = IntegerNotDBNull(Regel(Spalte), 0)
                ElseIf Regelspalten(i, 1) = "X" Then
                    ' Check boxes are written back as SMALLINT 1 or 0.
                    Wert = If(BooleanNotDBnull(Regel(Spalte), False), CShort(1), CShort(0))
                Else
                    Dim Text As String = StringNOTDBNull(Regel(Spalte), "").Trim
                    ' A blank text column gets a default. VERLEDIGTKZOR, which contains "KZ",
                    ' becomes "egal", and VAVART becomes "-----". Boolean columns such as
                    ' VANICHTVORHANDEN never reach this branch.
                    If Text = "" Then Text = If(Spalte.Contains("KZ"), "egal", "-----")
                    Wert = Text
                End If
                Befehl.Parameters.AddWithValue("@" & Spalte, Wert)
            Next
            Befehl.Parameters.AddWithValue("@ID", IntegerNotDBNull(Regel("ID"), 0))
            Dim Ergebnis As FBEQWP_Struktur = FBExecuteQueryWithParameter(Befehl, Nothing)
            ' A failed row stays Modified and is tried again on the next save, unless a reload
            ' replaces the table first, as CmdSpeichern does right after saving.
            If Ergebnis.Result Then
                Regel.AcceptChanges()
            Else
                Protokoll.WriteErrorEntry("Bestellstatus-Regel '" & StringNOTDBNull(Regel("SHOPSTATUS"), "") & "' kann nicht gespeichert werden: " & Ergebnis.Fehlertext)
            End If
        Next
    End Sub

End Class
